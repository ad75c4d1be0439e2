Imports System.IO
Imports Xunit

''' <summary>
''' Every test drives the one shared Form1, so state that a test leaves in the form or in the
''' globals can carry into later tests.
''' </summary>
Public Class BrowseTests
    ''' <summary>
    ''' The ordinance files are written in Shift-JIS, and the page the server gives out is encoded
    ''' the same way to match its charset=Shift_JIS.
    ''' </summary>
    Private Shared ReadOnly SJis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift-JIS")

    ''' <summary>
    ''' A data folder as the start and the import leave it, with Form1 behind the licence check.
    ''' </summary>
    Friend Shared Function DataFolder() As Form1
        ' The folder is deleted first, so each test starts with only the folders and files made
        ' here.
        CDirectory = Path.Combine(Path.GetTempPath(), "cob_browse")
        If Directory.Exists(CDirectory) Then Directory.Delete(CDirectory, True)
        Directory.CreateDirectory(Path.Combine(CDirectory, "jdata", "css"))
        Directory.CreateDirectory(Path.Combine(CDirectory, "jdata", "規則集"))
        Directory.CreateDirectory(Path.Combine(CDirectory, "jdata", "例規集", "img"))
        ' Each file starts with the marker comment ★10▲, so opening 本則 sets JType to 10.
        For Each name As String In {"本則", "別表", "tempjourei"}
            File.WriteAllText(Path.Combine(CDirectory, "jdata", "例規集", name & ".html"), "<!-- ★10▲ -->" & vbCrLf & name, SJis)
        Next
        Dim f As Form1 = Global.COB.My.MyProject.Forms.Form1
        ' A filter of "." lists every folder, as the first test checks.
        f.ToolStripTextBox2.Text = "."
        f.ListBox1.SelectedIndex = -1
        Return f
    End Function

    ''' <summary>
    ''' The names are sorted, so the asserts compare the entries without depending on the order in
    ''' which the form fills the list.
    ''' </summary>
    Private Shared Function Items(ByVal list As ListBox) As String()
        Dim names As String() = list.Items.Cast(Of String)().ToArray()
        Array.Sort(names)
        Return names
    End Function

    <Fact>
    Public Sub FolderListLeavesOutCssAndFiltersByRegularExpression()
        Dim f As Form1 = DataFolder()
        Assert.Equal({"例規集", "規則集"}, Items(f.ListBox1))
        f.ToolStripTextBox2.Text = "^例"
        Assert.Equal({"例規集"}, Items(f.ListBox1))
        ' A pattern still being typed matches no folder.
        f.ToolStripTextBox2.Text = "("
        Assert.Empty(Items(f.ListBox1))
    End Sub

    <Fact>
    Public Sub ChosenFolderListsItsOrdinancesWithoutTheWorkingCopy()
        Dim f As Form1 = DataFolder()
        f.ListBox1.SelectedItem = "例規集"
        ' tempjourei, the working copy, is left out of the ordinance list.
        Assert.Equal({"別表", "本則"}, Items(f.ListBox2))
        f.ToolStripTextBox3.Text = "本"
        Assert.Equal({"本則"}, Items(f.ListBox2))
        f.ToolStripTextBox3.Text = "["
        Assert.Empty(Items(f.ListBox2))
        ' The filter is cleared because the shared form keeps it into later tests.
        f.ToolStripTextBox3.Text = ""
    End Sub

    <Fact>
    Public Sub ChosenOrdinanceOpensThroughTheWorkingCopy()
        Dim f As Form1 = DataFolder()
        f.ListBox1.SelectedItem = "例規集"
        ' JType is reset first, so the 10 checked below can only come from the opened file's
        ' marker.
        JType = 0
        f.ListBox2.SelectedItem = "本則"
        Dim folder As String = Path.Combine(CDirectory, "jdata", "例規集")
        ' Opening an ordinance copies its text into tempjourei.html.
        Assert.Equal(File.ReadAllText(Path.Combine(folder, "本則.html")), File.ReadAllText(Path.Combine(folder, "tempjourei.html")))
        Assert.Equal(10, JType)
        Assert.Equal("Color Ordinance Browser 条例調理師　【例規集 － 本則】", f.Text)
    End Sub

    <Fact>
    Public Sub TopButtonShowsTheStartPage()
        Dim f As Form1 = DataFolder()
        File.WriteAllText(Path.Combine(CDirectory, "cob.html"), "<html><head><meta charset=""utf-8""><title>条例調理師</title></head><body></body></html>")
        f.ToolStripButton4.PerformClick()
        Assert.Equal(Path.Combine(CDirectory, "cob.html"), f.WebBrowser1.Url.LocalPath)
        Assert.Equal("条例調理師", f.WebBrowser1.Document.Title)
    End Sub

    <Fact>
    Public Sub AddressBoxShowsOnlyWebAddresses()
        Dim f As Form1 = DataFolder()
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        Dim address As String = "http://127.0.0.1:" & CType(free.LocalEndpoint, Net.IPEndPoint).Port & "/jourei.html"
        free.Stop()
        Dim server As New Net.HttpListener
        server.Prefixes.Add(address.Replace("jourei.html", ""))
        server.Start()
        server.BeginGetContext(Sub(result)
                                   Dim context As Net.HttpListenerContext = server.EndGetContext(result)
                                   Dim page As Byte() = SJis.GetBytes("<html><head><meta charset=""Shift_JIS""><title>十条例</title></head><body>本文</body></html>")
                                   context.Response.OutputStream.Write(page, 0, page.Length)
                                   context.Response.Close()
                               End Sub, Nothing)
        f.ToolStripTextBox1.Text = address
        ' Typing goes on until Enter is pressed, which shows the address as 「表示」 does.
        For Each key As Char In {"l"c, ChrW(Keys.Enter)}
            Assert.NotEqual(address, f.WebBrowser1.Url?.ToString())
            ' OnKeyPress is Protected, so it is called through reflection. It raises KeyPress just
            ' as a typed key does.
            GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.ToolStripTextBox1.TextBox, {New KeyPressEventArgs(key)})
        Next
        ' The page was fetched while Enter was handled, so the server can stop before the asserts
        ' run.
        server.Stop()
        Assert.Equal(address, f.WebBrowser1.Url.ToString())
        Assert.Equal("十条例", f.WebBrowser1.Document.Title)
        Assert.Equal("本文", f.WebBrowser1.Document.Body.InnerHtml)
        ' The box then holds a local path. After ToolStripButton2 the browser still shows the web
        ' address, so a path is not shown.
        f.ToolStripTextBox1.Text = Path.Combine(CDirectory, "cob.html")
        f.ToolStripButton2.PerformClick()
        Assert.Equal(address, f.WebBrowser1.Url.ToString())
    End Sub

    <Fact>
    Public Sub LawLinkButtonStartsIExploreWithTheLinkAddress()
        ' A fake IExplore.exe shell script writes its arguments to said.txt. PATH is prefixed with
        ' its folder so it is found first. chmod makes this test need a Unix-like system.
        Dim bin As String = Path.Combine(Path.GetTempPath(), "cob_bin")
        Dim said As String = Path.Combine(bin, "said.txt")
        Directory.CreateDirectory(bin)
        File.Delete(said)
        File.WriteAllText(Path.Combine(bin, "IExplore.exe"), "#!/bin/sh" & vbLf & "echo ""$*"" > " & said & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(bin, "IExplore.exe")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        Global.COB.My.MyProject.Forms.Form1.ToolStripButton8.PerformClick()
        ' The process runs on its own, so the test polls up to 50 times at 100 ms, giving at most
        ' 5 seconds for said.txt to fill.
        For i As Integer = 1 To 50
            If File.Exists(said) AndAlso File.ReadAllText(said) <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal("http://www.reiki-link.example/reikidb/reikilink.htm", File.ReadAllText(said).Trim())
    End Sub
End Class
