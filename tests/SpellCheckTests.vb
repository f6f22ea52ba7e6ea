''' <summary>Spell check: Compose's launcher and the SpellCheckPopUp page on the Hunspell dictionary.</summary>
Public Class SpellCheckTests
    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so every test gets its own Site
    ''' client.
    ''' </summary>
    Private ReadOnly Client As New Site()

    Private Function Check(ByVal text As String) As String
        ' Posts the three form fields the popup reads and returns only the response body, so the
        ' tests below inspect the page as HTML text.
        Return Client.Post("SpellCheckPopUp.aspx", New Dictionary(Of String, String) From {{"TextToCheck", text}, {"TextComponentName", "txtMsgBody"}, {"FinishedListener", "SpellcheckDone"}}).Body
    End Function

    <Fact>
    Public Sub MisspeltWordsGetSuggestions()
        Dim page As String = Check("Helo wrld")
        ' Group 1 captures each flagged word and group 2 the options of the select that follows
        ' it; the lazy match stops each hit at the first closing select tag.
        Dim words As MatchCollection = Regex.Matches(page, "<td class=""rapidspell_word"">([^<]*)</td><td><select[^>]*>(.*?)</select>")
        Assert.Equal({"Helo", "wrld"}, words.Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToArray())
        ' Matches come back in page order, so index 0 is Helo.
        Assert.Contains("<option>Hello</option>", words(0).Groups(2).Value)
        Assert.Contains("<option>world</option>", words(1).Groups(2).Value)
        ' the corrected text goes back into the opener's field, then its listener is called
        Assert.Contains("var t = ""Helo wrld""", page)
        Assert.Contains("window.opener.document.getElementById('txtMsgBody')", page)
        Assert.Contains("window.opener['SpellcheckDone']", page)
    End Sub

    <Fact>
    Public Sub CorrectOrEmptyTextSaysSo()
        Dim page As String = Check("The quick brown fox jumps over the lazy dog.")
        Assert.Contains("No spelling errors were found.", page)
        ' Finding no word cells confirms that correct text yields no suggestion rows.
        Assert.DoesNotContain("class=""rapidspell_word""", page)
        Assert.Contains("There is no text to check.", Check(""))
    End Sub

    <Fact>
    Public Sub ComposeLaunchesThePopupWithItsText()
        Dim page As String = Client.Get("Compose.aspx").Body
        Assert.Contains("var rapidSpellWebLauncher_obj = { OnSpellButtonClicked: function()", page)
        ' The launcher reads the same txtMsgBody field that Check names as TextComponentName.
        Assert.Contains("add('TextToCheck', document.getElementById('txtMsgBody').value);", page)
        Assert.Contains("f.action = 'SpellCheckPopUp.aspx'", page)
        Assert.Contains("Check Spelling", page)
    End Sub
End Class
