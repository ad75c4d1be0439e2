Imports System.IO
Imports Xunit

Public Class ColourTests
    Private Shared ReadOnly SJis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift-JIS")

    ''' <summary>
    ''' Shows the page in the browser and takes its body and type as 「カラー化する」 does, names the
    ''' ordinance through ColorStart's box and button, runs the import and returns the saved file's lines.
    ''' </summary>
    Private Shared Function Import(ByVal body As String, ByVal type As Byte, ByVal title As String) As String()
        CDirectory = Path.Combine(Path.GetTempPath(), "cob_colour")
        Dim page As String = Path.Combine(Path.GetTempPath(), "cob_page.html")
        File.WriteAllText(page, "<html><head><meta charset=""Shift_JIS""><title>" & title & "</title></head><body>" & body & "</body></html>", SJis)
        Dim f As Form1 = Global.COB.My.MyProject.Forms.Form1
        f.WebBrowser1.Navigate(page)
        For Each name As String In {"GetBaseData", "JTypeCHK"}
            GetType(Form1).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
        Next
        Assert.Equal(type, JType)
        Dim dialog As ColorStart = Global.COB.My.MyProject.Forms.ColorStart
        dialog.Show()
        dialog.TextBox1.Text = "本則"
        dialog.Button1.PerformClick()
        If type = 10 Then DataConvert1() Else DataConvert2()
        Return File.ReadAllLines(Path.Combine(CDirectory, "jdata", title, JName & ".html"), SJis)
    End Function

    Private Shared Sub AssertColoured(ByVal lines As String(), ByVal type As Integer)
        Dim all As String = String.Join(vbLf, lines)
        Assert.Equal("<!-- ★" & type & "▲ -->", lines(0))
        Assert.Contains("href=""../css/style1.css""", all)
        Assert.Contains("<span class=""t1"">（甲<span class=""t2"">（乙）</span>丙）</span>", all)
        Assert.Contains("<span class=""u1"">「丁」</span>", all)
        Assert.Contains("<div class=""arttitle"">（目的）</div>", lines)
        Assert.DoesNotContain("javascript", all)
        Assert.Contains("<div class=KOU>第十三条を参照</div>", lines)
    End Sub

    <Fact>
    Public Sub Type10PageIsColouredAndSavedUnderTheTypedName()
        Dim lines As String() = Import("<DIV class=JYOUMIDASHI>(目的)</DIV><DIV class=JYOU><B>第一条</B>　この条例(甲（乙）丙)は「丁」とする。</DIV>" & vbCrLf &
            "<DIV class=KOU><A href=""javascript:void(0)"" onclick=""go()"">第十三条</A>を参照</DIV>", 10, "十条例")
        Assert.Equal("本則", JName)
        AssertColoured(lines, 10)
    End Sub

    <Fact>
    Public Sub Type20PageIsColouredAndSavedUnderTheTypedName()
        Dim lines As String() = Import("<DIV class= ""sagari31"">(目的)</DIV><DIV class=""jou"">第一条　この規則(甲（乙）丙)は｢丁｣とする。</DIV>" & vbCrLf &
            "<DIV class=KOU><A href=""javascript:void(0)"" onclick=""go()"">第十三条</A>を参照</DIV>", 20, "二十規則")
        AssertColoured(lines, 20)
    End Sub
End Class
