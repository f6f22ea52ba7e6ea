<%@ Page Language="VB" AutoEventWireup="false" EnableEventValidation="false" Inherits="CylaTia.Clients.WebMail.Mondo.GetAttachment" %>
<html>
  <head>
    <title>GetAttachment</title>
  </head>
  <body>
<form method="post" runat="server" id="Form1"><% WriteFormValidationField() %></form>

  </body>
</html>
