''' <summary>
''' A form that browses ordinance pages kept under a local data folder and turns remote pages into
''' such local copies. On load it makes the data folders, shows a start page and lists the folders
''' under jdata. Choosing a folder lists its html files. Choosing a file copies it to
''' tempjourei.html, shows the copy and reads its type. The outline button builds a tree of articles
''' from that file, and selecting a node jumps to an anchor in the copy. Shared fields such as
''' FolderName, SelJourei, ViewData1, ViewData2 and JType carry state between handlers, so a folder
''' must be chosen before a file, and a file before the outline.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Members take 0 through 4 by default, and the zoom buttons use Smallest and Largest as the
    ''' bounds of the level that ExecWB reports.
    ''' </summary>
    Private Enum IEScaleSize
        Smallest ' 最小
        Small    ' 小
        Medium   ' 中
        Large    ' 大
        Largest  ' 最大
    End Enum
    ''' <summary>
    ''' Passed to ExecWB as the command id, and only the zoom command is used.
    ''' </summary>
    Private Enum OLECMDID
        ZOOM = 19
    End Enum
    ''' <summary>
    ''' Runs the zoom command without showing any prompt.
    ''' </summary>
    Private Enum OLECMDEXECOPT
        DONTPROMPTUSER = 2
    End Enum
    Public FolderName As String '選択フォルダ名
    ''' <summary>
    ''' These initializers run when the form is built, before Form1_Load sets CDirectory and before
    ''' any folder or file is chosen. The two list box handlers assign the values actually used.
    ''' </summary>
    Public ViewData1 As String = CDirectory & "\jdata\" & FolderName '閲覧データ（供覧用ディレクトリ）
    ''' <summary>
    ''' Reassigned when a file is picked, and points at the original html file. MakeNode reads this
    ''' file, while the browser shows the tempjourei.html copy.
    ''' </summary>
    Public ViewData2 As String = ViewData1 & "\" & SelJourei & ".html" '閲覧データ（選択条文）
    Public SelJourei As String '閲覧した条例（ツリー用）
    Public KanSanOut As String '閲覧条文からの漢数字の条号
    Public KanSanIn As String '漢数字を算用数字に変換した条号
    Public DataFolder As String 'コモンドキュメント下のデータフォルダ
    Private Structure NodeData
        Public Jou As String
        Public Kou As String
        Public Title As String
        Public No As Integer
    End Structure
    ''' <summary>
    ''' Sets the data folder and the title mode, makes sure the folders exist, then shows the start
    ''' page and fills the folder list.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dStr As String
        Dim k1, k2, k3, k4 As String
        Dim p As Integer
        Dim day As Date
        ' Common application data is a single location shared by every user of the machine, so all
        ' users see the same ordinance folders.
        DataFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\jourei"

        day = Now  '本日の日付
        ' Reads the stored registration string from the application's registry settings, where
        ' each piece is taken from a fixed position.
        dStr = GetSetting("chouri", "reg", "pass")
        p = Val(Microsoft.VisualBasic.Left(dStr, 4))
        k1 = Microsoft.VisualBasic.Right(dStr, 1)
        k2 = Mid(dStr, 5, 1)
        k3 = Mid(dStr, 6, 1)
        k4 = Mid(dStr, 8, 1)
        ' The full title is kept only when every piece passes its own test. Any other string gives
        ' the limited mode below.
        If p Mod 62 = 0 And _
           System.Text.RegularExpressions.Regex.IsMatch(k1, "[zensazo0]") And _
           System.Text.RegularExpressions.Regex.IsMatch(k2, "[1470]") And _
           System.Text.RegularExpressions.Regex.IsMatch(k3, "[2580]") And _
           System.Text.RegularExpressions.Regex.IsMatch(k4, "[teltaria0]") Then

        Else
            ' In limited mode the program closes once the current year passes a set limit, and
            ' until then it only marks the title.
            If Year(day) > 2015 Then
                MsgBox("使用期限が過ぎています。")
                Application.Exit()
            End If
            Me.Text = Me.Text + "　【限定版】"

        End If


        ' CreateDirectory also builds missing parent folders and leaves an existing folder alone,
        ' so these Exists checks only skip needless calls.
        If Not System.IO.Directory.Exists(DataFolder) Then
            System.IO.Directory.CreateDirectory(DataFolder)
        End If

        ' GetFolder enumerates jdata and would throw if it were missing, so the folder must exist
        ' before the call at the end of Load.
        If Not System.IO.Directory.Exists(DataFolder + "\jdata") Then
            System.IO.Directory.CreateDirectory(DataFolder + "\jdata")
        End If

        ' Every path built later starts from CDirectory, so it is set only after both folders
        ' exist.
        CDirectory = DataFolder  '全体のベースディレクトリを記録

        ' The same start page is shown again by ToolStripButton4.
        Me.WebBrowser1.Navigate(CDirectory & "\cob.html")
        GetFolder()

    End Sub
    '********************
    '供覧データへの
    '条例の取り込み
    '********************
    Private Sub ToolStripButton2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        ' Only address text that holds "http" or "www" somewhere, in any case, is opened. Other
        ' text is ignored without a message.
        If System.Text.RegularExpressions.Regex.IsMatch(ToolStripTextBox1.Text, "http", System.Text.RegularExpressions.RegexOptions.IgnoreCase) _
              Or System.Text.RegularExpressions.Regex.IsMatch(ToolStripTextBox1.Text, "www", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
        Else
            Exit Sub
        End If
        WebBrowser1.Navigate(ToolStripTextBox1.Text)
    End Sub

    ''' <summary>
    ''' Converts the page currently shown. GetBaseData saves the page body to temp.txt and reloads
    ''' the page, and JTypeCHK reads the type from that file. After the ColorStart dialog, the
    ''' images are fetched and the data converted along the path for that type. Type 30, or any
    ''' other value, does neither step.
    ''' </summary>
    Private Sub ToolStripButton3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        ' MsgBoxResult values such as OK and Cancel are small enough to fit in a Byte.
        Dim msg As Byte

        ' The check looks at the address box and not at the page on display, so the box must still
        ' hold an address for the conversion to run.
        If System.Text.RegularExpressions.Regex.IsMatch(ToolStripTextBox1.Text, "http", System.Text.RegularExpressions.RegexOptions.IgnoreCase) _
                    Or System.Text.RegularExpressions.Regex.IsMatch(ToolStripTextBox1.Text, "www", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
        Else
            Exit Sub
        End If
        msg = MsgBox("表示条例をカラー化します。", MsgBoxStyle.OkCancel)
        If msg = MsgBoxResult.Cancel Then Exit Sub
        ' The outline described the previous file, so it is hidden and emptied.
        SplitContainer3.Panel1Collapsed = True
        TreeView1.Nodes.Clear()
        GetBaseData()
        JTypeCHK()
        ColorStart.ShowDialog()
        If JType = 10 Then
            GetHtmlData1()
            DataConvert1()
        ElseIf JType = 20 Then
            GetHtmlData2()
            DataConvert2()
        ElseIf JType = 30 Then
        End If
        Me.Text = "Color Ordinace Browser 条例調理師　【" + JName + "】"
        ' The folder list is refreshed so that the folder just created under jdata appears.
        ToolStripTextBox1.Text = ""
        GetFolder()
    End Sub
    ''' <summary>
    ''' Takes the type from the first line of temp.txt that holds a marker: JYOUMIDASHI gives 10 and
    ''' sagari gives 20. The loop ends on a marker line or at the end of the file, which leaves
    ''' JType as it was.
    ''' </summary>
    Private Sub JTypeCHK()
        Dim stf As Byte = 0
        ' Shift-JIS matches the encoding that GetBaseData uses to write this file.
        Dim sr As New System.IO.StreamReader(TempFolder & "\temp.txt", System.Text.Encoding.GetEncoding("Shift-JIS"))

        ' stf ends the loop at the first marker line. A line that holds both markers gives 10,
        ' because JYOUMIDASHI is tested first.
        Do While stf = 0 And sr.EndOfStream = False
            Dim line As String = sr.ReadLine() '１行ずつ読み込み、Lineへ
            If System.Text.RegularExpressions.Regex.IsMatch(line, "JYOUMIDASHI", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                JType = 10
                stf = 1
            ElseIf System.Text.RegularExpressions.Regex.IsMatch(line, "sagari", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                JType = 20
                stf = 1
            End If
        Loop

        sr.Close()
    End Sub
    Private Sub GetBaseData()
        Dim html As String '条例をコードでベースとなるデータ
        Dim saveStr As String = ""

        ' Only the body's inner HTML is saved, so nothing from the page head reaches temp.txt.
        html = WebBrowser1.Document.Body.InnerHtml
        ' The title names the ordinance's folder, so characters a file name can't hold become _.
        LocalName = String.Join("_", WebBrowser1.DocumentTitle.Split(System.IO.Path.GetInvalidFileNameChars()))
        ' The page is shown again from its own address, where GetHtmlData1/2 look for its images.
        saveStr = WebBrowser1.Document.Url.ToString
        ' False overwrites temp.txt on each run.
        Dim sw As New System.IO.StreamWriter(TempFolder & "\temp.txt", False, System.Text.Encoding.GetEncoding("Shift-JIS"))
        sw.Write(html)
        sw.Close()
        Me.WebBrowser1.Navigate(saveStr)

    End Sub
    ''' <summary>
    ''' Waits until the browser reports Complete, pumping messages with DoEvents so the reload
    ''' started by GetBaseData can finish. Then it saves every img of the loaded page into the jdata
    ''' folder named by LocalName.
    ''' </summary>
    Private Sub GetHtmlData1() '供覧用データ取り込み終了
        Do Until WebBrowser1.ReadyState = WebBrowserReadyState.Complete
            System.Windows.Forms.Application.DoEvents() 'フォームのコントロールが操作可能にする
        Loop
        For Each img As HtmlElement In Me.WebBrowser1.Document.GetElementsByTagName("img")
            Dim ss As String

            Dim ws1 As String
            Dim wc2 As System.Net.WebClient
            Dim localLOC As String

            ss = img.GetAttribute("src")
            wc2 = New System.Net.WebClient
            ws1 = ss
            ws1 = System.Text.RegularExpressions.Regex.Replace(ws1, "/", "\")
            ws1 = System.IO.Path.GetFileName(ws1)
            localLOC = CDirectory & "\jdata\" & LocalName & "\" & ws1
            ' Skips any image whose resolved path leaves jdata, for example when the page title is
            ' "..", which puts the file one level above jdata.
            If Not IsInsideFolder(localLOC, CDirectory & "\jdata") Then Continue For

            ' Either branch leaves the parent folder jdata\LocalName in place, because
            ' CreateDirectory does nothing when the folder already exists.
            If System.IO.Directory.Exists(localLOC) = True Then

            Else

                System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(localLOC))

            End If


            ' An empty file name, such as from a src that ends in a slash, is not downloaded. A
            ' failed download throws out of the loop, so later images are not fetched.
            If ws1 = "" Then
            Else
                wc2.DownloadFile(ss, localLOC)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same steps as GetHtmlData1, except that it does not wait on ReadyState, so it reads whatever
    ''' document WebBrowser1 holds at the moment of the call.
    ''' </summary>
    Private Sub GetHtmlData2() '供覧用データ取り込み終了

        For Each img As HtmlElement In Me.WebBrowser1.Document.GetElementsByTagName("img")
            Dim ss As String

            Dim ws1 As String
            Dim wc2 As System.Net.WebClient
            Dim localLOC As String

            ss = img.GetAttribute("src")
            wc2 = New System.Net.WebClient
            ws1 = ss
            ws1 = System.Text.RegularExpressions.Regex.Replace(ws1, "/", "\")
            ws1 = System.IO.Path.GetFileName(ws1)
            localLOC = CDirectory & "\jdata\" & LocalName & "\" & ws1
            If Not IsInsideFolder(localLOC, CDirectory & "\jdata") Then Continue For

            If System.IO.Directory.Exists(localLOC) = True Then

            Else

                System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(localLOC))

            End If


            If ws1 = "" Then
            Else
                wc2.DownloadFile(ss, localLOC)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Fetches two sibling pages of the shown page as text into CDirectory. It then opens the _j
    ''' page, waits for it to load and saves its images the same way GetHtmlData1 does.
    ''' </summary>
    Private Sub GetHtmlData3() '供覧用データ取り込み終了
        Dim wc As System.Net.WebClient
        Dim saveStr As String = ""
        Dim gURL As String = ""
        Dim mURL As String = ""

        wc = New System.Net.WebClient
        LocalName = String.Join("_", WebBrowser1.DocumentTitle.Split(System.IO.Path.GetInvalidFileNameChars()))
        saveStr = WebBrowser1.Document.Url.ToString
        ' Replace changes every ".html" in the address. For example, .../a.html gives .../a_j.html
        ' here and .../a_m.html on the next line.
        gURL = Replace(saveStr, ".html", "_j.html")
        mURL = Replace(saveStr, ".html", "_m.html")
        ' DownloadFile overwrites temp_m.txt and temp_j.txt if they already exist.
        wc.DownloadFile(mURL, CDirectory & "\temp_m.txt")
        wc.DownloadFile(gURL, CDirectory & "\temp_j.txt")

        WebBrowser1.Navigate(gURL)
        Do Until WebBrowser1.ReadyState = WebBrowserReadyState.Complete
            System.Windows.Forms.Application.DoEvents() 'フォームのコントロールが操作可能にする
        Loop

        For Each img As HtmlElement In Me.WebBrowser1.Document.GetElementsByTagName("img")
            Dim ss As String

            Dim ws1 As String
            Dim wc2 As System.Net.WebClient
            Dim localLOC As String

            ss = img.GetAttribute("src")
            wc2 = New System.Net.WebClient
            ws1 = ss
            ws1 = System.Text.RegularExpressions.Regex.Replace(ws1, "/", "\")
            ws1 = System.IO.Path.GetFileName(ws1)
            localLOC = CDirectory & "\jdata\" & LocalName & "\" & ws1
            If Not IsInsideFolder(localLOC, CDirectory & "\jdata") Then Continue For

            If System.IO.Directory.Exists(localLOC) = True Then

            Else
                System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(localLOC))
            End If

            If ws1 = "" Then
            Else
                wc2.DownloadFile(ss, localLOC)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Resolves .. segments before comparing. The trailing folder mark keeps a sibling such as jdata2
    ''' from counting as inside jdata. Path characters that Windows does not allow make GetFullPath
    ''' throw.
    ''' </summary>
    Private Function IsInsideFolder(ByVal target As String, ByVal baseFolder As String) As Boolean
        Dim full As String = System.IO.Path.GetFullPath(target)
        Dim root As String = System.IO.Path.GetFullPath(baseFolder).TrimEnd(System.IO.Path.DirectorySeparatorChar) & System.IO.Path.DirectorySeparatorChar
        ' The comparison ignores case, as Windows paths do. For example, C:\d\jdata\x\a.gif starts
        ' with C:\d\jdata\ and counts as inside.
        Return full.StartsWith(root, StringComparison.OrdinalIgnoreCase)
    End Function
    '*****************************
    'フォルダ選択ボックス制御 
    '******************************
    Private Sub GetFolder()
        Dim folderFilter As String = Me.ToolStripTextBox2.Text
        ListBox1.Items.Clear()
        ' GetDirectories throws if jdata is missing, which is why Form1_Load creates it first.
        Dim di = New System.IO.DirectoryInfo(CDirectory & "\jdata")
        Dim alldi As System.IO.DirectoryInfo() = di.GetDirectories()
        Dim cDIR As System.IO.DirectoryInfo
        'フォルダの一覧を取得する
        For Each cDIR In alldi
            ' The css folder is left out whatever the filter says.
            If cDIR.Name = "css" Then
            Else

                ' The folder filter is also a regular expression, and empty text matches every
                ' folder. A pattern that is not yet complete matches none.
                Try
                    If (System.Text.RegularExpressions.Regex.IsMatch(cDIR.Name, folderFilter)) Then
                        ListBox1.Items.Add(cDIR.Name)
                    End If
                Catch ex As ArgumentException
                End Try

            End If
        Next cDIR
        ' The file list belonged to the previous folder choice, so it is emptied.
        Me.ListBox2.Items.Clear()
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GetFolder()
    End Sub

    ''' <summary>
    ''' Lists every html file in the chosen folder and its subfolders by name without extension.
    ''' Names that contain "jourei" in any case are left out, which also hides the tempjourei.html
    ''' copy made when a file is viewed.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim targetDirectory As String

        Try
            ListBox2.Items.Clear()
            ' SelectedItem is Nothing when the list is cleared, as GetFolder does, and ToString
            ' then throws. The empty Catch swallows that error along with any file error.
            FolderName = ListBox1.SelectedItem.ToString
            targetDirectory = CDirectory & "\jdata" & "\" & FolderName
            For Each fileEntry As String In System.IO.Directory.GetFiles(targetDirectory, "*.html", System.IO.SearchOption.AllDirectories)

                If (System.Text.RegularExpressions.Regex.IsMatch(System.IO.Path.GetFileNameWithoutExtension(fileEntry), "jourei", System.Text.RegularExpressions.RegexOptions.IgnoreCase)) Then
                Else
                    ListBox2.Items.Add(System.IO.Path.GetFileNameWithoutExtension(fileEntry))
                End If

            Next fileEntry
            ' Set only after the listing succeeds, so a failed listing leaves ViewData1 on the
            ' previous folder.
            ViewData1 = CDirectory & "\jdata" & "\" & FolderName '全体のファイルから対象となる条例を選択
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ListBox2_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        Dim vt As System.IO.StreamReader
        Dim temp As String
        Dim firstLine As String
        Try
            SelJourei = ListBox2.SelectedItem.ToString

            ViewData2 = ViewData1 & "\" & SelJourei & ".html"
            temp = ViewData1 & "\tempjourei.html"
            ' The chosen file is copied over tempjourei.html in the same folder, and only the copy
            ' is shown. ToolStripButton6 opens the outline only while that copy is on display, and
            ' TreeView1_AfterSelect jumps within it.
            System.IO.File.Copy(ViewData2, temp, True)
            NowAdd = temp
            vt = New System.IO.StreamReader(temp, System.Text.Encoding.GetEncoding("Shift-JIS"))
            firstLine = vt.ReadLine '行の読み込み
            ' Keeps the text between the last ★ and the last ▲ that has something after it. For
            ' example, <!--★20▲--> gives "20". A line without that shape is kept whole.
            JType = System.Text.RegularExpressions.Regex.Replace(firstLine, "(^.+★)(.*)?(▲.+$)", "$2")
            vt.Close()

            SplitContainer3.Panel1Collapsed = True

            Me.Text = "Color Ordinance Browser 条例調理師　【" + FolderName + " － " + SelJourei + "】"

            WebBrowser1.Navigate(temp)

        Catch ex As Exception

        End Try

        ' Runs even when the Try failed, so JType may still hold the type of the file viewed
        ' before.
        If JType = 20 Then
            Do Until Me.WebBrowser1.ReadyState = WebBrowserReadyState.Complete
                System.Diagnostics.Debug.Print(CStr(Me.WebBrowser1.ReadyState))
                System.Windows.Forms.Application.DoEvents() 'フォームのコントロールが操作可能にする
            Loop
            Me.WebBrowser1.Refresh()
        End If

    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' Toggles the folder and file panel, showing image 0 while the panel is collapsed and
        ' image 1 while it is open.
        If SplitContainer1.Panel1Collapsed = False Then
            SplitContainer1.Panel1Collapsed = True
            ToolStripButton1.Image = ImageList1.Images(0)
        Else
            SplitContainer1.Panel1Collapsed = False
            ToolStripButton1.Image = ImageList1.Images(1)
        End If

    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        Dim nURL As System.Uri
        nURL = WebBrowser1.Url

        If nURL Is Nothing Then Exit Sub

        ' The pattern's dot matches any character. Any address that contains the copy's name
        ' allows the outline.
        If Not System.Text.RegularExpressions.Regex.IsMatch(nURL.ToString, "tempjourei.html") Then
            Exit Sub
        End If

        If SplitContainer3.Panel1Collapsed = False Then
            SplitContainer3.Panel1Collapsed = True
        Else
            SplitContainer3.Panel1Collapsed = False
            ' The tree is rebuilt from the file each time the outline is opened. ExpandAll runs in
            ' both branches.
            Call MakeNode()

        End If
        TreeView1.ExpandAll()
    End Sub
    ''' <summary>
    ''' Reads the original file line by line and only looks at lines that start with "&lt;". An
    ''' arttitle line stores its caption in temp. The next article line adds a child node that pairs
    ''' its number with that caption and holds a jump anchor in its Tag. num tracks the index of the
    ''' node just added.
    ''' </summary>
    Private Sub MakeNode()
        Dim temp, stemp, jouNo As String
        Dim num As Integer
        stemp = ""
        temp = ""
        jouNo = ""
        num = 0
        Dim msr As System.IO.StreamReader
        Dim vjou As String
        TreeView1.Nodes.Clear()
        TreeView1.Nodes.Add(FolderName + " " + SelJourei)

        If JType = 10 Then
            Try
                msr = New System.IO.StreamReader(ViewData2, System.Text.Encoding.GetEncoding("Shift-JIS"))
                Do Until msr.EndOfStream
                    stemp = msr.ReadLine '行の読み込み
                    If Not System.Text.RegularExpressions.Regex.IsMatch(stemp, "^<", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                    ElseIf System.Text.RegularExpressions.Regex.IsMatch(stemp, "arttitle", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                        temp = System.Text.RegularExpressions.Regex.Replace(stemp, "(^.+?>)(（.+?）)(</div>)", "$2", System.Text.RegularExpressions.RegexOptions.IgnoreCase)

                    ElseIf System.Text.RegularExpressions.Regex.IsMatch(stemp, "JYOU>", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                        ' The article number sits between <B> and </B in the JYOU line, and any
                        ' inner tags are removed next.
                        jouNo = System.Text.RegularExpressions.Regex.Replace(stemp, "(^<DIV .+JYOU>.+<B>)(.+)?(</B.+$)", "$2", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        jouNo = System.Text.RegularExpressions.Regex.Replace(jouNo, "<.+?>", "")
                        KanSanOut = jouNo ' <B>条文内記載の条番号 
                        KSChange() 'KanSanIn　に 漢数字→算用数字の変換
                        jouNo = KanSanIn
                        TreeView1.Nodes(0).Nodes.Add(jouNo + " " + temp)
                        ' The anchor needs three space-separated numbers. For example, 第十二条の二
                        ' becomes 第12条の2 after KSChange, then "12 2", then "12 2 0" after padding,
                        ' giving #JUMP_JYO_12 2 0.
                        vjou = Replace(jouNo, "第", "")
                        vjou = Replace(vjou, "条", "")
                        vjou = Replace(vjou, "の", " ")
                        vjou = StrConv(vjou, VbStrConv.Narrow, 0) '全角を半角へ
                        vjou = System.Text.RegularExpressions.Regex.Replace(vjou, "<.+?>", "")
                        If System.Text.RegularExpressions.Regex.Matches(vjou, " ").Count = 0 Then
                            vjou = vjou + " 0 0"
                        ElseIf System.Text.RegularExpressions.Regex.Matches(vjou, " ").Count = 1 Then
                            vjou = vjou + " 0"
                        End If
                        TreeView1.Nodes(0).Nodes(num).Tag = "#JUMP_JYO_" + vjou
                        num = num + 1
                        temp = ""
                        jouNo = ""

                    End If
                Loop

                msr.Close()
            Catch ex As Exception
                ' The tree keeps the nodes added before the error.
                MsgBox("何かエラーが発生しました。")
            End Try

        ElseIf JType = 20 Then

            Try
                msr = New System.IO.StreamReader(ViewData2, System.Text.Encoding.GetEncoding("Shift-JIS"))
                Do Until msr.EndOfStream
                    stemp = msr.ReadLine '行の読み込み

                    If Not System.Text.RegularExpressions.Regex.IsMatch(stemp, "^<", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                    ElseIf System.Text.RegularExpressions.Regex.IsMatch(stemp, "arttitle", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                        temp = System.Text.RegularExpressions.Regex.Replace(stemp, "(^.+?>)(（.+?）)(</div>)", "$2", System.Text.RegularExpressions.RegexOptions.IgnoreCase)

                    ElseIf System.Text.RegularExpressions.Regex.IsMatch(stemp, "fusoku-jou>", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                        jouNo = System.Text.RegularExpressions.Regex.Replace(stemp, "(^<DIV.+jou>)(.+)?(　.+$)", "$2", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        jouNo = System.Text.RegularExpressions.Regex.Replace(jouNo, "<.+?>", "")
                        TreeView1.Nodes(0).Nodes.Add("附則 " + jouNo + " " + temp)
                        vjou = Replace(jouNo, "第", "")
                        vjou = Replace(vjou, "条", "")
                        vjou = Replace(vjou, "の", "-")
                        vjou = StrConv(vjou, VbStrConv.Narrow, 0) '全角を半角へ
                        vjou = System.Text.RegularExpressions.Regex.Replace(vjou, "<.+?>", "")
                        ' A supplementary provision node gets an empty Tag, so selecting it does
                        ' not navigate.
                        TreeView1.Nodes(0).Nodes(num).Tag = ""
                        num = num + 1
                        temp = ""
                        jouNo = ""
                    ElseIf System.Text.RegularExpressions.Regex.IsMatch(stemp, "jou>", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                        ' Keeps the text after the tag up to a full-width space that has more text
                        ' after it.
                        jouNo = System.Text.RegularExpressions.Regex.Replace(stemp, "(^<DIV.+jou>)(.+)?(　.+$)", "$2", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        KanSanOut = jouNo ' <B>条文内記載の条番号 
                        KSChange() 'KanSanIn　に 漢数字→算用数字の変換
                        jouNo = KanSanIn
                        TreeView1.Nodes(0).Nodes.Add(jouNo + " " + temp)
                        vjou = Replace(jouNo, "第", "")
                        vjou = Replace(vjou, "条", "")
                        ' Here の becomes a hyphen, so 第12条の2 gives the anchor #j12-2.
                        vjou = Replace(vjou, "の", "-")
                        vjou = StrConv(vjou, VbStrConv.Narrow, 0) '全角を半角へ
                        TreeView1.Nodes(0).Nodes(num).Tag = "#j" + vjou
                        num = num + 1
                        temp = ""
                        jouNo = ""

                    End If
                Loop

                msr.Close()
            Catch ex As Exception
                MsgBox("何かエラーが発生しました。")
            End Try

        End If

    End Sub
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim tagjou As String
        ' The root node has no Tag. In Visual Basic a Nothing string equals "", so selecting the
        ' root does nothing.
        tagjou = TreeView1.SelectedNode.Tag
        If tagjou = "" Then Exit Sub
        ' The Tag is added as a fragment to the copy's path, for example
        ' ...\tempjourei.html#j12-2.
        WebBrowser1.Navigate(ViewData1 + "\tempjourei.html" + tagjou)
    End Sub

    Private Sub ToolStripTextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripTextBox1.KeyPress

        ' Enter shows the typed address; other keys go on typing it.
        If e.KeyChar = ChrW(Keys.Enter) Then
            Me.ToolStripButton2.PerformClick()
        End If

    End Sub
    ''' <summary>
    ''' Turns kanji numerals into digits by text substitution. In Visual Basic, comparing a string
    ''' with Nothing is also true for "", so an empty input returns 0. For example, 二十三 becomes 2十3
    ''' and then 23, 十五 gives 15, 三十 gives 30, 百二十 gives 120, and 三百五 gives 305.
    ''' </summary>
    Function Suji(ByVal SData As String)
        If SData = Nothing Then
            Return 0
        End If

        SData = Replace(SData, "一", "1")
        SData = Replace(SData, "二", "2")
        SData = Replace(SData, "三", "3")
        SData = Replace(SData, "四", "4")
        SData = Replace(SData, "五", "5")
        SData = Replace(SData, "六", "6")
        SData = Replace(SData, "七", "7")
        SData = Replace(SData, "八", "8")
        SData = Replace(SData, "九", "9")
        SData = Trim(SData)
        ' Each test looks at the string as it stands after the earlier replacements, so the order
        ' of the tens rules decides which one applies.
        If System.Text.RegularExpressions.Regex.IsMatch(SData, "[2-9]十[1-9]") Then
            SData = System.Text.RegularExpressions.Regex.Replace(SData, "十", "")
        End If
        If System.Text.RegularExpressions.Regex.IsMatch(SData, "十[1-9]") Then
            SData = System.Text.RegularExpressions.Regex.Replace(SData, "十", "1")
        End If
        If System.Text.RegularExpressions.Regex.IsMatch(SData, "[2-9]十") Then
            SData = System.Text.RegularExpressions.Regex.Replace(SData, "十", "0")
        End If
        SData = System.Text.RegularExpressions.Regex.Replace(SData, "十", "10")

        If System.Text.RegularExpressions.Regex.IsMatch(SData, "(^|[^2-9])百$") Then
            SData = System.Text.RegularExpressions.Regex.Replace(SData, "百", "100")
        End If

        ' For 百 with no digit before it, the number of digits that follow decides the fill. Two
        ' digits give 1, one digit gives 10, and none gives 100.
        If System.Text.RegularExpressions.Regex.IsMatch(SData, "(^|[^2-9])百[0-9]{2}") Then
            SData = System.Text.RegularExpressions.Regex.Replace(SData, "百", "1")
        End If

        If System.Text.RegularExpressions.Regex.IsMatch(SData, "(^|[^2-9])百[0-9]{1}") Then
            SData = System.Text.RegularExpressions.Regex.Replace(SData, "百", "10")
        End If

        If System.Text.RegularExpressions.Regex.IsMatch(SData, "[2-9]百[0-9]{2}") Then
            SData = System.Text.RegularExpressions.Regex.Replace(SData, "百", "")
        End If
        If System.Text.RegularExpressions.Regex.IsMatch(SData, "[2-9]百$") Then
            SData = System.Text.RegularExpressions.Regex.Replace(SData, "百", "00")
        End If
        If System.Text.RegularExpressions.Regex.IsMatch(SData, "[2-9]百[0-9]{1}") Then
            SData = System.Text.RegularExpressions.Regex.Replace(SData, "百", "0")
        End If

        If System.Text.RegularExpressions.Regex.IsMatch(SData, "^千[0-9]{3}") Then
            SData = System.Text.RegularExpressions.Regex.Replace(SData, "千", "1")
        End If

        If System.Text.RegularExpressions.Regex.IsMatch(SData, "^千[0-9]{2}") Then
            SData = System.Text.RegularExpressions.Regex.Replace(SData, "千", "10")
        End If
        If System.Text.RegularExpressions.Regex.IsMatch(SData, "^千[0-9]{1}") Then
            SData = System.Text.RegularExpressions.Regex.Replace(SData, "千", "100")
        End If

        If System.Text.RegularExpressions.Regex.IsMatch(SData, "[2-9]千[0-9]{3}") Then
            SData = System.Text.RegularExpressions.Regex.Replace(SData, "千", "")
        End If

        If System.Text.RegularExpressions.Regex.IsMatch(SData, "[2-9]千[0-9]{2}") Then
            SData = System.Text.RegularExpressions.Regex.Replace(SData, "千", "0")
        End If

        If System.Text.RegularExpressions.Regex.IsMatch(SData, "[2-9]千[0-9]{1}") Then
            SData = System.Text.RegularExpressions.Regex.Replace(SData, "千", "00")
        End If



        Return SData

    End Function

    Private Sub ToolStripTextBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripTextBox1.Click
        ' Selecting all makes the next typed text replace the whole address.
        ToolStripTextBox1.SelectAll()
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        Dim vs1 As Object = Nothing
        Dim vs2 As Object = Nothing
        ' With DBNull as input, the zoom command only reads the current level into vs2. The second
        ' call sets a level one lower, and it is skipped at Smallest.
        WebBrowser1.ActiveXInstance.ExecWB(OLECMDID.ZOOM, OLECMDEXECOPT.DONTPROMPTUSER, System.DBNull.Value, vs2)
        If vs2 > IEScaleSize.Smallest Then
            WebBrowser1.ActiveXInstance.ExecWB(OLECMDID.ZOOM, OLECMDEXECOPT.DONTPROMPTUSER, vs2 - 1, vs1)
        End If

    End Sub

    Private Sub ToolStripButton5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        Dim vs1 As Object = Nothing
        Dim vs2 As Object = Nothing
        ' Reads the level the same way, then raises it by one unless it is already Largest.
        WebBrowser1.ActiveXInstance.ExecWB(OLECMDID.ZOOM, OLECMDEXECOPT.DONTPROMPTUSER, System.DBNull.Value, vs2)
        If vs2 < IEScaleSize.Largest Then
            WebBrowser1.ActiveXInstance.ExecWB(OLECMDID.ZOOM, OLECMDEXECOPT.DONTPROMPTUSER, vs2 + 1, vs1)
        End If

    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ToolStripButton4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        ' Returns to the start page that Form1_Load shows.
        WebBrowser1.Navigate(CDirectory + "\cob.html")
    End Sub


    Private Sub ToolStripTextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripTextBox3.TextChanged
        Dim targetDirectory As String

        ListBox2.Items.Clear()
        ' With no folder selected the file list stays empty.
        If ListBox1.SelectedItem Is Nothing Then Exit Sub
        FolderName = ListBox1.SelectedItem.ToString
        targetDirectory = CDirectory & "\jdata" & "\" & FolderName
        For Each fileEntry As String In System.IO.Directory.GetFiles(targetDirectory, "*.html", System.IO.SearchOption.AllDirectories)

            ' The filter text is a regular expression, not plain text, and an empty box lists
            ' every file. A pattern that is not yet complete lists none.
            Try
                If (System.Text.RegularExpressions.Regex.IsMatch(System.IO.Path.GetFileNameWithoutExtension(fileEntry), "jourei", System.Text.RegularExpressions.RegexOptions.IgnoreCase)) Then

                ElseIf (System.Text.RegularExpressions.Regex.IsMatch(System.IO.Path.GetFileNameWithoutExtension(fileEntry), ToolStripTextBox3.Text)) Then
                    ListBox2.Items.Add(System.IO.Path.GetFileNameWithoutExtension(fileEntry))
                End If
            Catch ex As ArgumentException
            End Try

        Next fileEntry
    End Sub
    ''' <summary>
    ''' Opens a fixed external address in a separate browser process rather than in WebBrowser1.
    ''' </summary>
    Private Sub ToolStripButton8_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click

        System.Diagnostics.Process.Start("IExplore.exe", "http://www.reiki-link.example/reikidb/reikilink.htm")
    End Sub

    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
    End Sub

    ''' <summary>
    ''' Rewrites kanji numerals in KanSanOut as digits and puts the result in KanSanIn. It makes
    ''' four passes, each repeated until its pattern stops matching. With Global off, Execute and
    ''' Replace both act on the first match, so the converted text replaces exactly the segment that
    ''' was just read.
    ''' </summary>
    Public Sub KSChange()
        Dim tempu As String = KanSanOut
        Dim xx As Object = CreateObject("VBScript.RegExp")
        Dim kseg As Object
        Dim numend As Object
        Dim xs, xt As String
        Dim ksconv, temp, ab As String
        xx.Global = False
        ' Numbers after 条, 分 or 号 and の keep their first two characters. For example, 条の二 becomes
        ' 条の2.
        xx.Pattern = "(条|分|号)の[〇○一二三四五六七八九十百千、・]+"
        Do
            kseg = xx.Execute(tempu)
            If kseg.Count = 0 Then Exit Do
            numend = kseg(0).Length - 2
            temp = conv2num(Mid$(kseg(0).Value, 3, numend), numend, 0)
            xs = Mid$(kseg(0).Value, 1, 2)
            ksconv = xs + temp
            tempu = xx.Replace(tempu, ksconv)
        Loop
        ' 第 numbers before a unit such as 条 or 章. For example, 第十二条 passes 十二 to conv2num and
        ' becomes 第12条.
        xx.Pattern = "第[一二三四五六七八九十百千]+(条|項|号|款|編|章|節)"
        Do
            kseg = xx.Execute(tempu)
            If kseg.Count = 0 Then Exit Do
            numend = kseg(0).Length - 2
            temp = conv2num(Mid$(kseg(0).Value, 2, numend), numend, 0)
            xt = Mid$(kseg(0).Value, numend + 2, 1)
            ksconv = "第" + temp + xt
            tempu = xx.Replace(tempu, ksconv)
        Loop

        '一(1)の数字がある場合
        xx.Pattern = "[〇○一二三四五六七八九十百千]([〇○一二三四五六七八九十百千、・]*)(人|円|年|月|日|時|分|歳|番|番地|号|ー|回)"
        Do
            kseg = xx.Execute(tempu)
            If kseg.Count = 0 Then Exit Do
            numend = kseg(0).Length - 1
            temp = conv2num(Microsoft.VisualBasic.Left$(kseg(0).Value, numend), numend, 1)
            ab = Mid$(kseg(0).Value, numend + 1, 1)
            ksconv = temp & ab
            tempu = xx.Replace(tempu, ksconv)
        Loop
        ' Only the digits before 兆, 億 or 万 are converted, and the unit stays as text. For example,
        ' 三万 becomes 3万.
        xx.Pattern = "[一二三四五六七八九十百千]+(兆|億|万)"
        Do
            kseg = xx.Execute(tempu)
            If kseg.Count = 0 Then Exit Do
            numend = kseg(0).Length - 1
            temp = conv2num(Microsoft.VisualBasic.Left$(kseg(0).Value, numend), numend, 1)
            ab = Mid$(kseg(0).Value, numend + 1, 1)
            ksconv = temp & ab
            tempu = xx.Replace(tempu, ksconv)
        Loop
        xx = Nothing
        kseg = Nothing
        KanSanIn = tempu
        ' Pass three treats 時 as a unit and turns 一時所得 into 1時所得, so that term is put back.
        KanSanIn = Replace(KanSanIn, "1時所得", "一時所得")


    End Sub

    ''' <summary>
    ''' When skan has no 十, 百 or 千, each character maps on its own: 〇 and ○ give 0, 一 to 九 give 1 to
    ''' 9, 、 gives a comma and ・ gives a period. For example, 二〇一 gives 201. Each character must be
    ''' in that list, which the callers' patterns ensure. Otherwise the number is built from the
    ''' right, one place at a time.
    ''' </summary>
    Function conv2num(ByVal skan As String, ByVal ileng As Integer, ByVal op As Integer) As String

        'skan =変換対象の漢数字
        'ileng =文字数または切り出し文字数

        Dim temp As String
        Dim cid As Object
        Dim wsa As Object
        Dim erf As Object
        ' cida walks left through skan. cidx is the place being filled, from 1 for ones to 4 for
        ' thousands, so only values below 10,000 are built.
        Dim cidx, cida As Object
        'wsa 各マス目に入る数

        ' erf 一、二、三、四….
        cida = ileng

        cidx = 1  'カウント　用　マスのほうこう
        conv2num = ""
        wsa = 0
        For cid = 1 To ileng
            wsa = wsa + InStr("十百千", (Mid$(skan, cid, 1)))
        Next
        If wsa = 0 Then
            For cid = 1 To ileng
                temp = (Mid$(skan, cid, 1))
                conv2num = conv2num & Mid$("00123456789,.", InStr("〇○一二三四五六七八九、・", temp), 1)
            Next
            Return conv2num


        End If
        Do

            wsa = 0 '各マス目に入る数
            temp = (Mid$(skan, cida, 1))
            erf = (InStr("一二三四五六七八九", temp))  '第n条のnを調査しているから、第一条の一は移動後の 数字が1の場所に入る

            ' With op 1, a comma goes in before the thousands digit. For example, 千二百 gives 1,200,
            ' while op 0 gives 1200.
            If cidx = 4 And op = 1 Then
                '4命数法による繰り上がり四桁以降に置き換える
                conv2num = "," & conv2num
            End If
            If cidx > 1 Then
                '現在調べているマス目より一つ前のマス目の文字と比較

                If temp = Mid$("十百千", cidx - 1, 1) Then
                    cida = cida - 1
                    If cida < 1 Then
                        conv2num = "1" & conv2num
                        Exit Do
                    End If
                    temp = (Mid$(skan, cida, 1))
                    erf = (InStr("一二三四五六七八九", temp))  '第n条のnを調査しているから、第一条の一は移動後の 数字が1の場所に入る
                Else
                    ' This place has no mark, so it gets 0 and the same character is tried for the
                    ' next place. In 千二百 the tens place is filled this way.
                    conv2num = "0" & conv2num
                    cidx = cidx + 1
                    wsa = 1
                End If

            End If
            If wsa = 0 Then
                ' A mark with no digit before it. At the ones place this means there is no ones
                ' digit, giving 0. At a higher place the multiplier is 1, and cida stays put so
                ' that character is read again for the next place.
                If erf = 0 Then
                    If cidx = 1 Then
                        conv2num = "0"
                    Else
                        conv2num = "1" & conv2num
                    End If
                    cidx = cidx + 1
                Else
                    conv2num = erf & conv2num
                    cidx = cidx + 1
                    cida = cida - 1

                End If
            End If


        Loop While cidx <= 4 And cida > 0

    End Function

    Private Sub ToolStrip3_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip3.DoubleClick

    End Sub

    Private Sub ToolStripTextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripTextBox2.TextChanged
        ' The folder list is rebuilt on every change of the filter text.
        GetFolder()
    End Sub


End Class
