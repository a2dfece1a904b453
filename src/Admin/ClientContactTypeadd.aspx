<%@ Page Language="vb" Inherits="ASP.ClientContactTypeadd" %>
