<%@ Page Language="vb" Inherits="ASP.SocialNetworkview" %>
