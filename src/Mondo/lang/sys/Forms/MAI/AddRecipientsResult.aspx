<%@ Page Language="vb" AutoEventWireup="false" Inherits="CylaTia.Clients.WebMail.Mondo.AddRecipientsResult" %>
<%@ Register TagPrefix="mondo" TagName="UscStyleHeader" Src="~/Mondo/lang/Controls/uscstyleheader.ascx" %>
<%@ Register TagPrefix="mondo" TagName="uscToken" Src="~/Mondo/lang/Controls/usclanguagetoken.ascx"%>
<%@ Register TagPrefix="mondo" TagName="ScriptsInclude" Src="~/Mondo/lang/Controls/ScriptsInclude.ascx"%>
<mondo:uscToken id="uscToken" runat="server" />

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head>
    <title><%= uscToken.GetText("[ME_TXT-AddResult]", true) %></title>
    <meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
    <mondo:UscStyleHeader id="UscStyleHeader1" runat="server" />
    <mondo:ScriptsInclude id="ScriptsInclude" libraries="jquery" runat="server" />
    <script type="text/javascript" language="Javascript">
        $(document).ready(function () {

            // Check for an existing dialog - this page might be redisplayed in an iframe:
            var win = (parent && parent.g_common && parent.g_common.getCurrentTop()) ? parent.g_common.getCurrentTop() : top;
            var oAlertDialog = new RadWindow(win, document);

            oAlertDialog.sWidth = 350;
            oAlertDialog.sHeight = 170;

            oAlertDialog.ShowDialog();
        });
    </script>
    <style type="text/css">
        #pnlCheckAll
        {
            width: 20%;
        }
        #container_calendar_invite_list
        {
            max-height: 220px;
            overflow-y: auto;
            margin-right: 7px;
        }
        #container_calendar_invite_list table
        {
            border-right: 1px solid #cccccc;
        }
        .col1
        {
            width: 20px;
        }
        .col2
        {
            width: 180px;
        }
        .col3
        {
            width: 206px;
        }
        .col4
        {
            width: auto;
        }
        .ui-corner-all
        {
            border-bottom-left-radius: 8px;
            border-bottom-right-radius: 8px;
            border-top-left-radius: 8px;
            border-top-right-radius: 8px;
        }
        .ui-widget-content
        {
            background-color: #fff;
        }
        .ui-widget-header
        {
            background-color: #666666;
            color: #ffffff;
            font-weight: bold;
        }
    </style>
</head>
<body style="background-color: #FFFFFF; margin: 0px;overflow:hidden;">
    <div class="header" style="margin-bottom: 10px;">
    </div>
    <div class="clear_div">
    </div>
    <div id="container_calendar_invite_list" style="margin-top: 6px; margin-left: 12px;
        width: 310px;">
        <asp:PlaceHolder ID="phAdded" runat="server"></asp:PlaceHolder>
        
            <asp:PlaceHolder ID="phFailed" runat="server"></asp:PlaceHolder>
    </div>
    <!-- options_footer -->
    <div class="options_footer">
      <div class="bttns_div">
        <div class="bttn_left"></div>
        <div class="bttn_center"><div class="bttn" onclick="top.g_common.cancelWindow(getTopWindow(window))"><%= uscToken.GetText("[ME_TXT-Done]", true) %></div></div>
        <div class="bttn_right"></div>
      </div>
    </div><!-- options_footer -->
</body>
</html>
