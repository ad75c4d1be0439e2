Public Class ColorStart

    ''' <summary>
    ''' The name typed here becomes JName, the file name DataConvert1 and DataConvert2 save under.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        JName = TextBox1.Text
        Me.Close()
    End Sub
End Class
