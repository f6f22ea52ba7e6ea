<%@ Page Language="vb" AutoEventWireup="false" Inherits="CylaTia.Clients.WebMail.Mondo.Uploader" %>
<%@ Register TagPrefix="mondo" TagName="UscStyleHeader" Src="~/Mondo/lang/Controls/uscstyleheader.ascx" %>
<%@ Register TagPrefix="mondo" TagName="ScriptsInclude" Src="~/Mondo/lang/Controls/ScriptsInclude.ascx"%>
<%@ Register TagPrefix="mondo" TagName="uscToken" Src="~/Mondo/lang/Controls/usclanguagetoken.ascx"%>
<mondo:uscToken id="uscToken" runat="server" />

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
	<head>
		<title><%= uscToken.GetText("[ME_TXT-Uploader]", true) %></title>
		<mondo:UscStyleHeader id="UscStyleHeader1" runat="server" />
		<mondo:ScriptsInclude id="ScriptsInclude" runat="server" />
		
		<script type="text/javascript" language="Javascript">
		<!--
			var oAlertDialog = null;
			var SkinRoot = '<%=Session("skin")%>';		    
                    oAlertDialog = new RadWindow(window.top, window);
                    oAlertDialog.sUrl = "lang/sys/Forms/MAI/AttachFromStorage.aspx";
                    oAlertDialog.iWidth = 350;
                    oAlertDialog.iHeight = 300;
                    oAlertDialog.sTitle = getTopAppWindow().g_common.getResourceToken('[ME_TXT-AttachFromStorage]');
                    oAlertDialog.iTop = 200;
				    oAlertDialog.bAllowMaximise = false; 
				    <%If (gFileStoreEnabled) Then %>
				        if (getTopAppWindow().g_opt['FileStoreEnabled'])
				        {
				            window.document.getElementById('btnStorage').style.display='';
				        }
				    <%Else%>
				        window.document.getElementById('btnStorage').style.display='none';				    
				    <%End If %>
		//-->
		</script>
	</head>
	<body style="margin:0px;padding:0px;background-color:transparent;">
		<form id="frmUpload" runat="server" enctype="multipart/form-data" method="post"><% WriteFormValidationField()%><% if (Not IsTouchClient()) Then %>
		    <div style="float:left;width:120px;padding:2px 5px 0px 0px"><%= uscToken.GetText("[ME_TXT-FileName]", true)%>:</div>
            <INPUT runat="server" type="file" id="FileUploader" name="FileUploader" style="float:left;width:350px !important;height:21px;margin-right:5px;"/>
            <input type="button" class="nostyle" id="btnAttach" value="<%= uscToken.GetText("[ME_TXT-Attach]", true) %>" style="float:right;" onclick="SubmitAttachment();"/>
            <br /><br />
            <% End If%>
            <div class="clear_div"></div>
            <input type="button" class="nostyle" id="btnStorage" value="<%= uscToken.GetText("[ME_TXT-AttachFromStorage]", true) %>" style="float:left;height:22px;margin-left:125px;" onclick="ChooseFromStorage();"/>
           
            <INPUT runat="server" id="StoragePath" type="hidden">
            <INPUT runat="server" id="AttachmentName" type="hidden" />
            <INPUT runat="server" id="FileSource" type="hidden" />
		</form>
	</body>
</html>
