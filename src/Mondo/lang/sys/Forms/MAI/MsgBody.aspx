<%@ Page Language="VB" ValidateRequest="false" AutoEventWireup="false" EnableEventValidation="false" Inherits="CylaTia.Clients.WebMail.Mondo.MsgBody" %>
<%@ Register TagPrefix="modui" TagName="StyleHeader" src="~/Mondo/lang/Controls/uscstyleheader.ascx" %>
<%@ Register TagPrefix="modui" TagName="Scripts" src="~/Mondo/lang/Controls/ScriptsInclude.ascx" %>
<%@ Register TagPrefix="usc" TagName="uscYouTubePlaylist" src="~/Mondo/lang/Controls/uscYouTubePlaylist.ascx" %>
<%@ Register TagPrefix="usc" TagName="uscAccess" src="~/Mondo/lang/Controls/uscaccess.ascx" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
	<head>
		<title><asp:Literal ID="liWindowTitle" runat="server" /></title>
		<meta http-equiv="Content-Type" content="text/html; charset=UTF-8" />
		<modui:Scripts ID="ScriptsInclude" runat="server" />
		<modui:StyleHeader ID="UscStyleHeader1" Flags="EXPIRE" runat="server"/>

		<script>
        <!--

            function QuestionPopup(f, m) {

                if (confirm(m)) {
                <% If bAllowNewWindows Then %>
                    // Open a new window.
                    window.open('', 'MsgBodyDialog', 'width=440,height=280,resizable=no,scrollbars=no,menubar=no,titlebar=no');
                    f.target = 'MsgBodyDialog';
                <% Else %>
					    window.open(URL,'Messages','',true);
				    <% End If %>

                    f.submit();
                }
            }

            var mbShowEventCalEntry = false;
            var gShowAttachmentIndicator = true;
            var gMessageID;

            // Track PastDue Status.
            var gPDLastCheck = new Date();
            var gPDArray = new Array();

        function window_OnLoad() {
            if (!window.frameElement) {

                var m = document.getElementById('MessageArea');

                var sTitle = (m ? m.title : document.title);

            }

            // Notify the client image blocking status.
            if (parent.OnMsgIFrameImageBlocking) {
                parent.OnMsgIFrameImageBlocking(<%=mbBlockImages.ToString.ToLowerInvariant %>);
	
                } else {
                    alert('no taw');
                }


                
                <% If EmbedVideoLinks AndAlso MessageHasYouTubeVideos Then %>
                    ytplayer_setPlaylist(<%=GetPlaylistVideosJSArray %>);
                <% End If %>
        }

        // -->
        </script>

	</head>
	<body onload="window_OnLoad()" style="margin: 0px">
		<usc:uscAccess ID="uscAccess" runat="server" EnableViewState="false" />
		
		<% If EmbedVideoLinks AndAlso MessageHasYouTubeVideos Then %><usc:uscYouTubePlaylist runat="server" ID="uscYTPlaylist" />
        <% End If %>

		<div id="MessageArea" class="msgBody_shell wrapped" style="overflow:visible;" <%=CylaTia.Clients.WebMail.Mondo.Request.CheckForRTL(Me.Session("lang")) %>> 
		<%=Me.Body %>
		<asp:Literal ID="liImageAttachments" runat="server" />
		</div>
	</body>
</html>
