<%@ Application Language="C#" Inherits="WebCompTest.Global" %>
