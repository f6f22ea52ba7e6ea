' Stand-in for Keyoti RapidSpell Web (Keyoti.RapidSpell.RapidSpellWebLauncher and RapidSpellWeb), with only the
' members the compose form and its spell check popup use. The checking is done by WeCantSpell.Hunspell with the
' Hunspell dictionary named by the SpellDictionary setting (Debian's hunspell-en-us by default).
Namespace Keyoti.RapidSpell
    ''' <summary>Opens the popup page with the text of its text component; the page hands the corrected text back.</summary>
    Public Class RapidSpellWebLauncher
        Inherits WebControl

        Public Property RapidSpellWebPage() As String = ""
        Public Property TextComponentName() As String = ""
        Public Property FinishedListener() As String = ""

        ''' <summary>The JS object whose OnSpellButtonClicked() starts the check.</summary>
        Public ReadOnly Property JSObjectName() As String
            Get
                Return ClientID & "_obj"
            End Get
        End Property

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            MyBase.Render(writer)
            writer.Write("<script type=""text/javascript"">var " & JSObjectName & " = { OnSpellButtonClicked: function() {" &
                "var f = document.createElement('form'), owner = document.getElementById('" & ClientID & "');" &
                "function add(n, v) { var i = document.createElement('input'); i.type = 'hidden'; i.name = n; i.value = v; f.appendChild(i); }" &
                "while (owner && owner.tagName != 'FORM') owner = owner.parentNode;" &
                "if (owner) for (var i = 0; i < owner.elements.length; i++) { var e = owner.elements[i]; if (e.type == 'hidden' && e.name && e.name.indexOf('__') != 0) add(e.name, e.value); }" &
                "add('TextToCheck', document.getElementById('" & HttpUtility.JavaScriptStringEncode(TextComponentName) & "').value);" &
                "add('TextComponentName', '" & HttpUtility.JavaScriptStringEncode(TextComponentName) & "'); add('FinishedListener', '" & HttpUtility.JavaScriptStringEncode(FinishedListener) & "');" &
                "f.method = 'post'; f.action = '" & HttpUtility.JavaScriptStringEncode(RapidSpellWebPage) & "'; f.target = 'RapidSpellWebPopup';" &
                "window.open('', 'RapidSpellWebPopup', 'width=480,height=420,scrollbars=yes,resizable=yes');" &
                "document.body.appendChild(f); f.submit(); document.body.removeChild(f); } };</script>")
        End Sub
    End Class

    ''' <summary>Checks the posted text: each misspelt word with its suggestions; Finish puts the corrected text
    ''' into the opener's field and calls its FinishedListener.</summary>
    Public Class RapidSpellWeb
        Inherits WebControl

        Public Shared ReadOnly DictionaryPath As String = If(System.Configuration.ConfigurationManager.AppSettings("SpellDictionary"), "/usr/share/hunspell/en_US.dic")
        Private Shared ReadOnly Words As New Lazy(Of WeCantSpell.Hunspell.WordList)(Function() WeCantSpell.Hunspell.WordList.CreateFromFiles(DictionaryPath))

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            Dim text As String = If(Page.Request.Form("TextToCheck"), If(Page.Request.QueryString("TextToCheck"), "")).Replace(vbCrLf, vbLf)
            writer.Write("<div class=""rapidspell"">")
            If text.Trim() = "" Then
                writer.Write("<p>There is no text to check.</p>")
            Else
                Dim misspelt = System.Text.RegularExpressions.Regex.Matches(text, "\p{L}+(?:'\p{L}+)*").Cast(Of System.Text.RegularExpressions.Match)().Where(Function(m) Not Words.Value.Check(m.Value)).ToList()
                If misspelt.Count = 0 Then writer.Write("<p>No spelling errors were found.</p>")
                writer.Write("<table class=""rapidspell_words"">")
                For Each word In misspelt
                    writer.Write("<tr><td class=""rapidspell_word"">" & HttpUtility.HtmlEncode(word.Value) & "</td><td><select class=""rapidspell_choice"" data-start=""" & word.Index & """ data-length=""" & word.Length & """>")
                    writer.Write("<option value=""" & HttpUtility.HtmlAttributeEncode(word.Value) & """>" & HttpUtility.HtmlEncode(word.Value) & " (keep)</option>")
                    For Each suggestion As String In Words.Value.Suggest(word.Value)
                        writer.Write("<option>" & HttpUtility.HtmlEncode(suggestion) & "</option>")
                    Next
                    writer.Write("</select></td></tr>")
                Next
                writer.Write("</table>")
            End If
            writer.Write("<input type=""button"" value=""Finish"" onclick=""rapidspell_finish()"" /></div>")
            writer.Write("<script type=""text/javascript"">function rapidspell_finish() { var t = """ & HttpUtility.JavaScriptStringEncode(text) & """, s = document.getElementsByTagName('select');" &
                "for (var i = s.length - 1; i >= 0; i--) { var a = parseInt(s[i].getAttribute('data-start'), 10); t = t.substring(0, a) + s[i].value + t.substring(a + parseInt(s[i].getAttribute('data-length'), 10)); }" &
                "if (window.opener) { var f = window.opener.document.getElementById('" & HttpUtility.JavaScriptStringEncode(If(Page.Request.Form("TextComponentName"), "")) & "'); if (f) f.value = t;" &
                "var done = window.opener['" & HttpUtility.JavaScriptStringEncode(If(Page.Request.Form("FinishedListener"), "")) & "']; if (done) done(); } window.close(); }</script>")
        End Sub
    End Class
End Namespace
