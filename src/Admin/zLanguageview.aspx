<%@ Page Language="vb" Inherits="ASP.zLanguageview" %>
