<%@ Page Language="vb" Inherits="ASP.ClientContactTypeedit" %>
