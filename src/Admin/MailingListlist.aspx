<%@ Page Language="vb" Inherits="ASP.MailingListlist" %>
