Namespace CylaTia.WebMail
    ''' <summary>The message editors Compose can use, and the script each one needs on the page.</summary>
    Public Class Configuration
        Public Enum EditorSelection
            TextArea = 0
            FCKEditor = 1
        End Enum

        Public Shared Function EditorIsHTMLCapable(ByVal editor As EditorSelection) As Boolean
            ' Only FCKEditor counts as HTML-capable; TextArea and any number outside the enum
            ' return False.
            Return editor = EditorSelection.FCKEditor
        End Function

        Public Shared Function Editor_ScriptIncludes(ByVal editor As EditorSelection, ByVal applicationPath As String) As String
            If editor = EditorSelection.FCKEditor Then
                Return "<script type=""text/javascript"" src=""" & applicationPath & "fckeditor/fckeditor.js""></script>"
            End If
            ' TextArea and any other value need no script, so an empty string is returned and
            ' nothing is added to the page.
            Return ""
        End Function

        ''' <summary>JS that puts the value of a JS expression ("" for empty) into the body field.</summary>
        Public Shared Function Editor_SetValue(ByVal editor As EditorSelection, ByVal valueExpression As String, ByVal fieldID As String, ByVal documentExpression As String) As String
            ' An empty expression becomes the JS literal '' so the generated statement always has
            ' a value, giving SetHTML('') or ".value = '';" instead of broken script.
            If valueExpression = "" Then valueExpression = "''"
            If editor = EditorSelection.FCKEditor Then
                Return "FCKeditorAPI.GetInstance('" & BodyField(fieldID) & "').SetHTML(" & valueExpression & ");"
            End If
            ' With no documentExpression the current document is used; for example TextArea, "x",
            ' "" and "parent.document" give parent.document.getElementById('txtMsgBody').value =
            ' x;
            Return If(documentExpression = "", "document", documentExpression) & ".getElementById('" & BodyField(fieldID) & "').value = " & valueExpression & ";"
        End Function

        ''' <summary>JS that reads the body field into a JS variable.</summary>
        Public Shared Function Editor_GetValue(ByVal editor As EditorSelection, ByVal variableName As String, ByVal fieldID As String) As String
            If editor = EditorSelection.FCKEditor Then
                ' GetXHTML reads the editor's markup through the FCKeditor API rather than the raw
                ' field value.
                Return variableName & " = FCKeditorAPI.GetInstance('" & BodyField(fieldID) & "').GetXHTML();"
            End If
            Return variableName & " = document.getElementById('" & BodyField(fieldID) & "').value;"
        End Function

        Private Shared Function BodyField(ByVal fieldID As String) As String
            ' An empty fieldID falls back to txtMsgBody, so all three generators target the same
            ' default field.
            Return If(fieldID = "", "txtMsgBody", fieldID)
        End Function
    End Class
End Namespace
