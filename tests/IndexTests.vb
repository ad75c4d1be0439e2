Imports System.IO
Imports Xunit

''' <summary>
''' Every test uses the shared default Form1 instance, so values set by one test stay on the form
''' for the next.
''' </summary>
Public Class IndexTests
    Private Shared ReadOnly SJis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift-JIS")

    ''' <summary>
    ''' Feeds text through the form: KSChange reads KanSanOut, and the converted text is read back
    ''' from KanSanIn.
    ''' </summary>
    Private Shared Function KSChange(ByVal text As String) As String
        Dim f As Form1 = Global.COB.My.MyProject.Forms.Form1
        f.KanSanOut = text
        f.KSChange()
        Return f.KanSanIn
    End Function

    <Fact>
    Public Sub KSChangeTurnsArticleNumbersAndAmountsToDigits()
        ' Kanji numerals become digits, and amounts get a thousands comma (二千三百 gives 2,300), but
        ' the numeral inside the word 一時所得 is left as it is.
        Assert.Equal("第12条の3", KSChange("第十二条の三"))
        Assert.Equal("2,300円を納める", KSChange("二千三百円を納める"))
        Assert.Equal("一時所得", KSChange("一時所得"))
    End Sub

    <Fact>
    Public Sub Conv2numReadsPlacesAndDigitRuns()
        Dim f As Form1 = Global.COB.My.MyProject.Forms.Form1
        ' Here the second argument is the character count of each input, and a third argument of 1
        ' adds the thousands comma; 一二〇 has no place kanji, so it is read digit by digit.
        Assert.Equal("2345", f.conv2num("二千三百四十五", 7, 0))
        Assert.Equal("2,345", f.conv2num("二千三百四十五", 7, 1))
        Assert.Equal("205", f.conv2num("二百五", 3, 0))
        Assert.Equal("15", f.conv2num("十五", 2, 0))
        Assert.Equal("120", f.conv2num("一二〇", 3, 0))
    End Sub

    <Fact>
    Public Sub SujiReplacesKanjiNumerals()
        Dim f As Form1 = Global.COB.My.MyProject.Forms.Form1
        Assert.Equal("23", f.Suji("二十三"))
        Assert.Equal("305", f.Suji("三百五"))
        Assert.Equal("120", f.Suji("百二十"))
        Assert.Equal("1023", f.Suji("千二十三"))
        ' Unlike the other cases, empty input is compared with the integer 0, not a string.
        Assert.Equal(0, f.Suji(""))
    End Sub

    ''' <summary>
    ''' Builds the index from a saved file, as ToolStripButton6 does once the working copy is shown.
    ''' </summary>
    Private Shared Function MakeNode(ByVal type As Byte, ByVal saved As String) As TreeNode
        Dim f As Form1 = Global.COB.My.MyProject.Forms.Form1
        Dim file As String = Path.Combine(Path.GetTempPath(), "cob_index.html")
        ' The saved file starts with a comment carrying the type between ★ and ▲, followed by the
        ' saved markup, all in Shift-JIS.
        System.IO.File.WriteAllText(file, "<!-- ★" & type & "▲ -->" & vbCrLf & saved, SJis)
        ' JType is set directly as well as being written into the header.
        JType = type
        f.FolderName = "例規"
        f.SelJourei = "本則"
        f.ViewData2 = file
        ' MakeNode is not public, so it is reached through reflection on the form instance.
        GetType(Form1).GetMethod("MakeNode", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
        Assert.Equal(1, f.TreeView1.Nodes.Count)
        ' The single root node's text is FolderName and SelJourei joined by a space.
        Assert.Equal("例規 本則", f.TreeView1.Nodes(0).Text)
        Return f.TreeView1.Nodes(0)
    End Function

    <Fact>
    Public Sub MakeNodeIndexesType10Articles()
        Dim root As TreeNode = MakeNode(10,
            "<DIV class=""arttitle"">（目的）</div>" & vbCrLf &
            "<DIV class=JYOU><A name=""JUMP_JYO_12 3 0""></A><B>第十二条の三</B>　この条例は、<span class=""t1"">（甲）</span></div>" & vbCrLf &
            "本文のみの行 JYOU>" & vbCrLf &
            "<DIV class=JYOU><A name=""JUMP_JYO_5 0 0""></A><B>第五条</B>　定める。</div>")
        ' The line that holds JYOU but no anchor adds no node, and the arttitle line is appended
        ' to the article after it. An article without a title keeps a trailing space, and each tag
        ' is the anchor name prefixed with #.
        Assert.Equal(2, root.Nodes.Count)
        Assert.Equal("第12条の3 （目的）", root.Nodes(0).Text)
        Assert.Equal("#JUMP_JYO_12 3 0", root.Nodes(0).Tag)
        Assert.Equal("第5条 ", root.Nodes(1).Text)
        Assert.Equal("#JUMP_JYO_5 0 0", root.Nodes(1).Tag)
    End Sub

    <Fact>
    Public Sub MakeNodeIndexesType20ArticlesAndSupplementaryProvisions()
        Dim root As TreeNode = MakeNode(20,
            "<DIV class=""arttitle"">（目的）</div>" & vbCrLf &
            "<DIV class=jou>第三条の二　この規則は、<span class=""u1"">「甲」</span>による。</div>" & vbCrLf &
            "<DIV class=fusoku-jou>第一条　公布の日から施行する。</div>")
        Assert.Equal(2, root.Nodes.Count)
        Assert.Equal("第3条の2 （目的）", root.Nodes(0).Text)
        ' Type 20 tags are built from the article number (第三条の二 gives #j3-2); the fusoku-jou line
        ' keeps its kanji numeral, gains a 附則 prefix and gets an empty tag.
        Assert.Equal("#j3-2", root.Nodes(0).Tag)
        Assert.Equal("附則 第一条 ", root.Nodes(1).Text)
        Assert.Equal("", root.Nodes(1).Tag)
    End Sub

    ''' <summary>
    ''' Opens a saved ordinance from the list, as a user chooses it, and shows its index.
    ''' </summary>
    Private Shared Function OpenIndex(ByVal type As Byte, ByVal saved As String) As Form1
        Dim f As Form1 = BrowseTests.DataFolder()
        ' The list file is written as 目次.html in the 例規集 folder, and choosing it shows the working
        ' copy tempjourei.html in the browser.
        File.WriteAllText(Path.Combine(CDirectory, "jdata", "例規集", "目次.html"), "<!-- ★" & type & "▲ -->" & vbCrLf & saved, SJis)
        f.ListBox1.SelectedItem = "例規集"
        f.ListBox2.SelectedItem = "目次"
        Assert.Equal(Path.Combine(CDirectory, "jdata", "例規集", "tempjourei.html"), f.WebBrowser1.Url.LocalPath)
        ' The first click opens the index pane; a second click, as in the type 10 test, collapses
        ' it again.
        f.ToolStripButton6.PerformClick()
        Assert.False(f.SplitContainer3.Panel1Collapsed)
        Return f
    End Function

    <Fact>
    Public Sub IndexButtonShowsType10ArticlesAndJumpsToTheChosenOne()
        Dim f As Form1 = OpenIndex(10, "<DIV class=JYOU><A name=""JUMP_JYO_5 0 0""></A><B>第五条</B>　定める。</div>")
        Dim article As TreeNode = f.TreeView1.Nodes(0).Nodes(0)
        Assert.Equal("第5条 ", article.Text)
        ' Mono raises AfterSelect only once the tree has its window, as it has on screen.
        Assert.NotEqual(IntPtr.Zero, f.TreeView1.Handle)
        f.TreeView1.SelectedNode = article
        Assert.Equal("tempjourei.html", Path.GetFileName(f.WebBrowser1.Url.LocalPath))
        ' Selecting a node navigates to its tag as a fragment, and the space in the anchor name is
        ' escaped in the URL, so it is unescaped before comparing.
        Assert.Equal("#JUMP_JYO_5 0 0", Uri.UnescapeDataString(f.WebBrowser1.Url.Fragment))
        f.ToolStripButton6.PerformClick()
        Assert.True(f.SplitContainer3.Panel1Collapsed)
    End Sub

    <Fact>
    Public Sub Type20OrdinanceOpensWithoutWaitingForeverAndShowsItsIndex()
        Dim f As Form1 = OpenIndex(20, "<DIV class=jou>第三条の二　この規則は、定める。</div>")
        ' The document must already be fully loaded when OpenIndex returns.
        Assert.Equal(WebBrowserReadyState.Complete, f.WebBrowser1.ReadyState)
        Assert.Equal("#j3-2", f.TreeView1.Nodes(0).Nodes(0).Tag)
    End Sub
End Class
