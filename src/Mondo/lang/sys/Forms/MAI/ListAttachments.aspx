<%@ Page Language="VB" AutoEventWireup="false" EnableEventValidation="false" Inherits="CylaTia.Clients.WebMail.Mondo.ListAttachments" %>

<%@ Register TagPrefix="modui" TagName="StyleHeader" src="~/Mondo/lang/Controls/uscstyleheader.ascx" %>
<%@ Register TagPrefix="modui" TagName="Scripts" src="~/Mondo/lang/Controls/ScriptsInclude.ascx" %>
<%@ Register TagPrefix="usc" TagName="Token" src="~/Mondo/lang/Controls/usclanguagetoken.ascx" %>

<%@ Register TagPrefix="usc" TagName="ScriptTransArray" src="~/Mondo/lang/Controls/ScriptTranslationsArray.ascx" %>
<usc:Token ID="uscToken" runat="server" />

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
    <head>
		<title><%=uscToken.GetText("[ME_TXT-UploadAttachment]", True)%></title>
		<modui:StyleHeader ID="UscStyleHeader1" runat="server"/>
		<% If gAllowNewWindows Then%><usc:ScriptTransArray ID="ScriptTranslationsArray" runat="server" />
        <% End If%><modui:Scripts ID="ScriptsInclude1" runat="server" />
		
		<script type="text/javascript">
	    <!--

		var TR_C = 0;
		
		var gPageMode = 'Read';
		var gSource = '';
		var SkinRoot = '<%=Session("skin")%>';

		var gFunctionText = {};

		var gSecString = '<%=Session("ME_VALIDATIONTOKEN")%>';


		function window_OnLoad()
		{
		    gPageMode = '<%=HttpUtility.JavaScriptStringEncode(gPageMode)%>';
		    gSource = '<%=HttpUtility.JavaScriptStringEncode(gSource)%>';

			    strURL = 'ListAttachments.aspx?O=<%=GetJSListAttachmentsURLParams()%>';
			    strURL += '&Folder=' + '<%=Me.Server.UrlEncode(gRelativeFolderPath)%>&Message=<%=HttpUtility.JavaScriptStringEncode(gMessageID)%>';

				TR_ListAttachment.location.href = strURL;
		}

////////////////////////////////////////////////////////////////////////////////
function use_response(response, addinfo)
{
	var cmd = response[0];
	var message = response[1];
	var status = response[2];
	var addinfo = response[3];

	try
	{
		switch(cmd)
		{
			case 'REMOVE-ATTACHMENT':

				if(status == "OK")
				{
					TR_ListAttachment.UpdateAttachmentList();
				}
				
			break;
		}
	}

	catch(e)
	{
		alert('[' + e.description + '] - [' + e.name + ']');
	}
	}

		function ReturnToMessage()
		{
			if(gPageMode == 'Read')
			{
				self.location.href = "<%=GetJSReturnToMessageURL()%>";
			}
		}
		
		
		
		// AJAX functions...
				
		
		function ServerRemoveAttachment(Filename)
		{
			var sCommand;
			var sData;
			
			sCommand = "REMOVE-ATTACHMENT";
			sData = "MessageID=" + "<%=HttpUtility.JavaScriptStringEncode(gMessageID)%>" + "&Folder=" + "<%=Me.Server.UrlEncode(gRelativeFolderPath)%>" + "&Attachment=" + self.ReplaceAmpersand(Filename); 

	        // Filecount added for the javascript thumbnail generation
			var jo = { Command:sCommand, Filename:Filename, FileCount:1, Data:sData };
            CmdRequestPending = true;
            SetWait(true);
			mestate(jo, use_response, '');
		}

		//--> 
		</script>
	</head>
	<body onload="window_OnLoad()">
	    <iframe id="TR_ListAttachmentText" style="display: none"></iframe>
	    <iframe id="TR_ListAttachment" name="TR_ListAttachment" style="display: none"></iframe>
		
	  <div id="mainScreen">
	
                <form id="frmListAttachments" runat="server">
	  		
			<div class="attachments_shell">	
			
		   		<div class="options_form_title"><%=uscToken.GetText("[ME_TXT-Attachments]", True)%></div>

				<div class="options_form_shell">
                        <div class="options_header"></div>

					    <div class="options_body">
					        <div class="options_catbody_shell">
					        	

					            <div class="options_form_header">
					            <% If ParseRequestArgument("Mode", CylaTia.SessionValidation.ArgumentShape.State, "") = "Read" Then%><% Else%>
					            <% End If%>
                    
					            <div class="options_form_description">
                                  <%=uscToken.GetText("[ME_TXT-Thefollowingfileshavebeenattachedtothismailmessage]", True)%>
					            </div>
					            </div>
					            
					            <div class="options_form_spacer"></div>
					
					            <div class="options_form_body col3">

							            <div class="column headers">
							                <div class="name"><%=uscToken.GetText("[ME_TXT-Name]", True)%></div>
							                <div class="type"><%=uscToken.GetText("[ME_TXT-Type]", True)%></div>
							                <div class="size"><%=uscToken.GetText("[ME_TXT-Size]", True)%></div>
							            </div>
							            
						                <% If ParseRequestArgument("Mode", CylaTia.SessionValidation.ArgumentShape.State, "") = "Read" Then%>
                        <div id="Tr_Attachments_ReadMode" class="column content"></div>

						                    <% If gDownloadAllEnabled Then%>
                                <a href="GetAttachment.aspx?MessageID=<%=Me.Server.HtmlEncode(gMessageID)%>&Folder=<%=Me.Server.UrlEncode(gRelativeFolderPath)%>&All=1" target="_top">
							            <div class="button_wide">
							              <div class="bttn_left"></div>
							              <div class="bttn_mid">
							              <div class="bttn_description">
                                  <%=uscToken.GetText("[ME_TXT-DownloadAll]", True)%></div>
                                      </div>
                                      <div class="bttn_right"></div>
                                    </div>
                                </a>
                                <% End If%>

						                    <% If gFileStoreEnabled Then%>
							            <div class="button_wide">
							              <div class="bttn_left"></div>
							              <div class="bttn_mid">
							              <div class="bttn_description">
							                <%=uscToken.GetText("[ME_TXT-SaveToStorage]", True)%></div>
                                  </div>
                                  <div class="bttn_right"></div>
                                </div>
                                <% End If%><% Else%> <!-- Attachments for message being composed -->
                                
                                <asp:Label ID="lblMaxSize" runat="server" style="color:#333;font-style:italic"></asp:Label>
                                
							            <div class="button_wide">
							              <div class="bttn_left"></div>
							              <div class="bttn_mid">
							              <div class="bttn_description">
							                <%=uscToken.GetText("[ME_TXT-Remove]", True)%></div>
                                  </div>
                                  <div class="bttn_right"></div>
                                </div>
                            <% End If%>

					            </div><!-- options_form_body -->
 						        </div><!-- options_catbody_shell -->
						    </div><!-- options_body -->

                        <% If ParseRequestArgument("Mode", CylaTia.SessionValidation.ArgumentShape.State, "") = "Read" Then%>

			            <!-- Return button -->
                        <div class="options_footer">
                            <div class="options_bttn_wide">
                                <div class="options_bttn_left"></div>
                                <div class="bttn_mid">
                                    <div class="options_bttn_description"><%=uscToken.GetText("[ME_TXT-Back]", True)%></div>
                        </div>
                        <div class="bttn_right"></div>
                    </div>
                </div><!-- options_footer -->
                
                <% Else%>

				        <div class="options_footer"><!-- This is just for css. Do not delete.-->
					        <div class="options_bttn_wide">
						        <div class="options_bttn_left"></div>
						        <div class="bttn_mid">
							        <div class="options_bttn_description"><%=uscToken.GetText("[ME_TXT-Continue..]", True)%></div>
                        </div>
                        <div class="bttn_right"></div>
                    </div>
                </div><!-- options_footer --> 
                
                <% End If%>
		    
		        <!-- We need the LinkButton below so that the javascript function '__doPostBack()'
		             is written out on the client page. -->
                <asp:LinkButton id="LinkButton1" runat="server" style="display:none">LinkButton</asp:LinkButton>
		    </div><!-- options_form_shell -->
		</form>
	</body>
</html>
