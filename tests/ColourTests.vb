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
        File.WriteAllText(page, "<html><head><meta charset=""Shift_JIS""><title>" & title & "</title></head><body>" & body & "<IMG src=""cob_kanji.gif""></body></html>", SJis)
        File.WriteAllText(Path.Combine(Path.GetTempPath(), "cob_kanji.gif"), "GIF89a")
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
        GetType(Form1).GetMethod(If(type = 10, "GetHtmlData1", "GetHtmlData2"), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
        If type = 10 Then DataConvert1() Else DataConvert2()
        ' The page is shown again after its body is taken, so its images are saved beside the file.
        Assert.Equal("GIF89a", File.ReadAllText(Path.Combine(CDirectory, "jdata", LocalName, "cob_kanji.gif")))
        Return File.ReadAllLines(Path.Combine(CDirectory, "jdata", LocalName, JName & ".html"), SJis)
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
            "<DIV class=KOU><A href=""javascript:void(0)"" onclick=""go()"">第十三条</A>を参照</DIV>" & vbCrLf &
            "<DIV class=KOU>前項）による(戊)</DIV>", 10, "十条例")
        Assert.Equal("本則", JName)
        AssertColoured(lines, 10)
        ' A ） with no （ before it on the line is left plain and the count stays at zero.
        Assert.Contains("<div class=KOU>前項）による<span class=""t1"">（戊）</span></div>", lines)
    End Sub

    <Fact>
    Public Sub Type20PageIsColouredAndSavedUnderTheTypedName()
        Dim lines As String() = Import("<DIV class= ""sagari31"">(目的)</DIV><DIV class=""jou"">第一条　この規則(甲（乙）丙)は｢丁｣とする。</DIV>" & vbCrLf &
            "<DIV class=KOU><A href=""javascript:void(0)"" onclick=""go()"">第十三条</A>を参照</DIV>", 20, "例規/二十規則")
        ' A / can't stand in a folder name, so the title's folder takes _ in its place.
        Assert.Equal("例規_二十規則", LocalName)
        AssertColoured(lines, 20)
    End Sub

    <Fact>
    Public Sub PageWithoutTypeMarkerLeavesTheTypeUnset()
        Dim page As String = Path.Combine(Path.GetTempPath(), "cob_page.html")
        File.WriteAllText(page, "<html><head><title>案内</title></head><body><DIV class=KOU>本文</DIV></body></html>")
        Dim f As Form1 = Global.COB.My.MyProject.Forms.Form1
        f.WebBrowser1.Navigate(page)
        JType = 0
        For Each name As String In {"GetBaseData", "JTypeCHK"}
            GetType(Form1).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
        Next
        Assert.Equal(0, JType)
    End Sub
End Class
