<%@ Page Language="vb" Inherits="ASP.LogUsersview" %>
