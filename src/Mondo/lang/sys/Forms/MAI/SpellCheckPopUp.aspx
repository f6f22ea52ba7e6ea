<%@ Page Language="vb" AutoEventWireup="false" Inherits="CylaTia.Clients.WebMail.Mondo.SpellCheckPopUp" %>
<%@ Import Namespace="CylaTia.Clients.WebMail.Mondo"%>
<%@ Import Namespace="CylaTia.Administration"%>
<%@ Register tagprefix="mondo" tagname="uscToken" src="~/Mondo/lang/Controls/usclanguagetoken.ascx" %>
<%@ Register TagPrefix="mondo" TagName="uscStyleHeader" Src="~/Mondo/lang/Controls/uscstyleheader.ascx" %>
<%@ Register Assembly="Keyoti.RapidSpellWeb" Namespace="Keyoti.RapidSpell" TagPrefix="spell" %>
<mondo:uscToken id="uscToken" runat="server" />
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<HTML>
	<HEAD>
		<TITLE><%= uscToken.GetText("[ME_TXT-CheckSpelling]", true) %></TITLE>
	    <META name="ROBOTS" content="NOINDEX,NOFOLLOW">
	    <mondo:uscStyleHeader id="UscStyleHeader1" runat="server" />
	</HEAD>
	<BODY>
		<form id="frmSpellCheck" runat="server">
		<CENTER>
			<spell:RapidSpellWeb id="RapidSpellWeb" runat="server"></spell:RapidSpellWeb>
		</CENTER>
		</form>
	</BODY>
</HTML>
