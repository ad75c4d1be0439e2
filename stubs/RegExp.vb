''' <summary>
''' Stand-in for Windows' COM regular expression object VBScript.RegExp, which can't be had here.
''' CreateObject("VBScript.RegExp") finds it by its ProgId. It has only the members KSChange uses
''' and hands the work to System.Text.RegularExpressions.
''' </summary>
<System.Runtime.InteropServices.ProgId("VBScript.RegExp")> _
Public Class RegExp
    Public [Global] As Boolean
    Public Pattern As String

    ''' <summary>
    ''' The matches of Pattern: Count, and each item with Value and Length.
    ''' </summary>
    Public Function Execute(ByVal sourceString As String) As System.Text.RegularExpressions.MatchCollection
        Return New System.Text.RegularExpressions.Regex(Pattern).Matches(sourceString)
    End Function

    ''' <summary>
    ''' Replaces every match while Global is True, and only the first one while it is False.
    ''' </summary>
    Public Function Replace(ByVal sourceString As String, ByVal replaceString As String) As String
        If [Global] Then
            Return New System.Text.RegularExpressions.Regex(Pattern).Replace(sourceString, replaceString)
        End If
        Return New System.Text.RegularExpressions.Regex(Pattern).Replace(sourceString, replaceString, 1)
    End Function
End Class
