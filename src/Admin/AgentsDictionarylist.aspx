<%@ Page Language="vb" Inherits="ASP.AgentsDictionarylist" %>
