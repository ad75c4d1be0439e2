' Converts a downloaded HTML text file into a styled HTML page, and turns cleaned page text into
' an XML file. DataConvert1, DataConvert2 and DataConvert3 each read temp.txt from TempFolder and
' write a cleaned copy to temp2.txt. They then read temp2.txt back and wrap full-width round
' brackets and corner brackets in span tags, writing the result to FolderName + JName + ".html"
' and showing it in Form1's browser. XML1_1 turns CDirectory\temp_j2.txt into xml_j.txt plus
' log.txt, and XML1_2 must run after it, turning xml_j.txt into a .xm file and then a .xml copy.
' All of these share their paths and names through the module-level fields, so CDirectory,
' LocalName and JName must be set before any of them runs.
Imports System.IO
Imports System.Text.RegularExpressions

Module DataConvert


    ''' <summary>
    ''' Base folder of the program. Output pages go under CDirectory\jdata\LocalName\, and the XML
    ''' steps read and write temp_j2.txt, xml_j.txt and log.txt directly in this folder.
    ''' </summary>
    Public CDirectory As String

    Public JName As String
    Public FolderName As String
    ''' <summary>
    ''' Holds temp.txt, the input each DataConvert sub reads, and temp2.txt, the intermediate file
    ''' between its two passes. GetTempPath already ends in a separator, and the appended
    ''' "\temp.txt" adds another one.
    ''' </summary>
    Public TempFolder As String = System.IO.Path.GetTempPath()
    ''' <summary>
    ''' Set by DataConvert1 and DataConvert2 to the full path of the HTML page they just wrote.
    ''' DataConvert3 leaves it as it was.
    ''' </summary>
    Public NowAdd As String
    ''' <summary>
    ''' Written into the HTML comment on the first line of the pages made by DataConvert1 and
    ''' DataConvert2.
    ''' </summary>
    Public JType As Byte
    ''' <summary>
    ''' Names the subfolder under jdata and prefixes the page title.
    ''' </summary>
    Public LocalName As String
    ''データタイプ１　その１　基本データ
    Sub DataConvert1()

        ' FolderName is shared module state. XML1_2 builds its output path from it, so a
        ' DataConvert sub has to have run first.
        FolderName = CDirectory + "\jdata\" + LocalName + "\"

        Dim sr As System.IO.StreamReader
        Dim sr2 As System.IO.StreamReader
        Dim tempfile As String
        Dim tempfile2 As String
        Dim tempfile4 As String
        Dim linkline As String
        Dim sw1 As System.IO.StreamWriter
        Dim sw2 As System.IO.StreamWriter

        '一括変換する場合（）
        '整理内容
        ' javascriptタグの除去
        ''ダウンロードされた「テーブル方式」ファイルデータをクリーンアップするためのプログラム

        Dim fv As Boolean
        fv = System.IO.Directory.Exists(FolderName)
        If fv = True Then
        Else
            ' Because FolderName ends in a backslash, GetDirectoryName returns the folder itself.
            ' CreateDirectory then makes jdata\LocalName along with any missing parent folders.
            System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(FolderName))
        End If
        Dim K As Integer
        K = 0
        tempfile = TempFolder + "\temp.txt"
        tempfile2 = TempFolder + "\temp2.txt"
        linkline = "<LINK rel=""stylesheet"" href=""../css/style1.css"" type=""text/css"" />"

        ' temp.txt must already exist in TempFolder, or this constructor throws before anything is
        ' written. Both passes read and write Shift-JIS.
        sr = New System.IO.StreamReader(tempfile, System.Text.Encoding.GetEncoding("Shift-JIS"))

        sw1 = New System.IO.StreamWriter(tempfile2, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
        ' The three header lines give the JType marker comment, a creation-time line and the head
        ' element. The stylesheet href ../css/style1.css resolves to a css folder under jdata,
        ' beside the LocalName folder.
        sw1.WriteLine("<!-- ★" & JType & "▲ -->" & vbCrLf & "作成日時 (" & Now & ")<br />")
        sw1.WriteLine("<html><META HTTP-EQUIV=""Content-Type"" CONTENT=""text/html;charset=Shift_JIS""><head><title>" + LocalName + JName + "</title>")
        sw1.WriteLine(linkline + "</head><body>")
        Dim Tx1 As String
        Dim Tx2 As String
        Dim scrL As Integer
        Dim Wx As String
        Dim newtag As Byte
        Dim newtag2 As Byte
        Dim A1 As String
        Dim A2 As String
        While sr.EndOfStream = False
            Tx1 = ""
            Tx2 = ""
            Wx = ""
            scrL = 0
            newtag2 = 0
            A1 = ""
            newtag = 0
            A2 = ""
            Tx1 = sr.ReadLine()
            ' The line breaks inserted after </div>, </tr>, </td> and </table> turn one input line
            ' into several lines of temp2.txt. The bracket colouring in the second pass starts
            ' fresh on each line, so its spans never reach past one of these closing tags.
            Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx1, "</div>", "</div>" + vbCrLf, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx2, "</tr>", "</tr>" + vbCrLf, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx2, "</td>", "</td>" + vbCrLf, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx2, "</table>", "</table>" + vbCrLf, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            ' Marks title lines with the class value "arttitle". The second pass looks for this
            ' text and strips all colouring spans from such lines.
            Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx2, "=JYOUMIDASHI", "=""arttitle""", System.Text.RegularExpressions.RegexOptions.IgnoreCase)


            '2008.03.29追加所
            'javascriptの除去（カラー表示をする前にやくといい）
            'javaのタグなどがあるときはその分を除去する
            If Regex.IsMatch(Tx2, "javascript", RegexOptions.IgnoreCase) = True Then
                ' Runs only on lines that mention javascript. It copies the text character by
                ' character into A2 and collects each tag in A1 until its closing ">". A tag
                ' containing href is dropped, and so is the very next tag after it; every other
                ' tag is kept. For example, `x<a href="javascript:f()">Name</a>y` becomes
                ' `xNamey`.
                scrL = Len(Tx2)
                For k = 0 To scrL - 1
                    Wx = Mid(Tx2, k + 1, 1)
                    ' newtag is 1 while inside a tag. newtag2 is 1 after an href tag, until the
                    ' following tag has been dropped.
                    If newtag = 1 Then
                        If Wx = ">" Then
                            A1 = A1 + Wx
                            newtag = 0
                            If Regex.IsMatch(A1, "href", RegexOptions.IgnoreCase) = True Then
                                newtag2 = 1
                                A1 = ""
                            Else
                                If newtag2 = 1 Then
                                    A1 = ""
                                    newtag2 = 0
                                Else
                                    A2 = A2 + A1
                                End If
                            End If
                        Else
                            A1 = A1 + Wx
                        End If
                    Else
                        If newtag = 0 Then
                            If Wx = "<" Then
                                A1 = Wx
                                newtag = 1
                            Else
                                A2 = A2 + Wx
                            End If
                        End If
                    End If

                Next
                ' A tag still open at the end of the line was never added to A2, so it is lost.
                sw1.WriteLine(A2)
            Else
                sw1.WriteLine(Tx2)

            End If


        End While
        ' Closes the document in temp2.txt. The second pass copies this line like any other.
        sw1.WriteLine("</body></html>")
        sr.Close()
        sw1.Close()
        'カラー化処理を行う（一括変換の場合）
        '（１）tempfile2のファイルをtempfile4に複写する 
        '（２）tempfile2のファイルを読み込み専用として開く
        tempfile4 = FolderName + JName + ".html"
        ' Second pass: temp2.txt is now closed and complete, so it is re-read line by line into
        ' the final page, and any existing page of the same name is overwritten.
        sr2 = New IO.StreamReader(tempfile2, System.Text.Encoding.GetEncoding("Shift-JIS"))
        sw2 = New IO.StreamWriter(tempfile4, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
        While sr2.EndOfStream = False
            Dim brackets1 As Integer
            Dim Clacket1 As Integer
            Dim UClacket1 As Integer
            Dim R1 As String
            Dim R2 As String
            Dim R3 As String
            Dim a2tag As String
            Dim a As Integer
            Dim ick As Integer
            Dim g1 As Integer
            Dim g2 As Integer
            brackets1 = 0
            Clacket1 = 0
            UClacket1 = 0
            a2tag = ""
            R1 = ""
            R2 = ""
            R3 = ""
            ' The counters are reset for every line, so an unclosed bracket never carries over to
            ' the next line.
            R2 = sr2.ReadLine()
            'カラー化データの作成
            'rubyのための処理
            R2 = System.Text.RegularExpressions.Regex.Replace(R2, "\(", "（")
            R2 = System.Text.RegularExpressions.Regex.Replace(R2, "\)", "）")
            'まず１行の長さ
            ick = R2.Length
            g1 = 0
            g2 = ick - 1
            ' When the line is empty, g2 is -1, the loop does not run, and an empty line is
            ' written.
            For a = g1 To g2
                a2tag = ""
                a2tag = R2.Substring(a, 1)
                If a2tag = "（" Then
                    ' Clacket1 counts the （ opened while a 「 is open and not yet closed by ）. At
                    ' the next 」 they are closed with it, and brackets1 drops by as many. A ） with
                    ' no （ open on the line is written plain.
                    If UClacket1 > 0 Then
                        Clacket1 = Clacket1 + 1
                    End If
                    brackets1 = brackets1 + 1
                    ' The depth picks the class: the outermost （ gets t1, the next gets t2, and
                    ' any deeper one gets t3. For "（a（b（c）））" the spans open as t1, t2, t3 and
                    ' close in reverse order.
                    Select Case brackets1
                        Case 1
                            R3 = R3 + "<span class=""t1"">" + a2tag
                        Case 2
                            R3 = R3 + "<span class=""t2"">" + a2tag
                        Case Is > 2
                            R3 = R3 + "<span class=""t3"">" + a2tag
                    End Select
                ElseIf a2tag = "）" And brackets1 > 0 Then
                    R3 = R3 + a2tag + "</span>"
                    brackets1 = brackets1 - 1
                    If Clacket1 > 0 Then Clacket1 = Clacket1 - 1
                ElseIf a2tag = "「" Then
                    R3 = R3 + "<span class=""u1"">" + a2tag 'u1のクラス名を付ける(カギ括弧)
                    UClacket1 = UClacket1 + 1
                ElseIf a2tag = "」" Then
                    R3 = R3 + a2tag + "</span>"
                    UClacket1 = UClacket1 - 1
                    If Clacket1 > 0 Then
                        For ick = 1 To Clacket1
                            R3 = R3 + "</span>"
                        Next
                        brackets1 = brackets1 - Clacket1
                        Clacket1 = 0
                    End If

                Else
                    R3 = R3 + a2tag ''その他の場合
                End If
            Next
            ' Closes every （ still open at the end of the line, then every 「. This keeps each
            ' output line's span tags balanced in count.
            If brackets1 > 0 Then
                For ick = 1 To brackets1
                    R3 = R3 + "</span>"
                Next
            End If
            If UClacket1 > 0 Then
                For ick = 1 To UClacket1
                    R3 = R3 + "</span>"
                Next
            End If
            R1 = R3
            'spanタグをテキストから飛ばす処理を付け加える。
            If System.Text.RegularExpressions.Regex.IsMatch(R1, "arttitle", RegexOptions.IgnoreCase) = True Then
                R1 = Replace(R1, "<span class=""t1"">", "")
                R1 = Replace(R1, "<span class=""t2"">", "")
                R1 = Replace(R1, "<span class=""t3"">", "")
                R1 = Replace(R1, "<span class=""u1"">", "")
                R1 = Replace(R1, "</span>", "")
                ' Also removes single spaces between adjacent tags on title lines.
                R1 = System.Text.RegularExpressions.Regex.Replace(R1, "> <", "><", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            End If
            sw2.WriteLine(R1)
        End While
        ' Appends a red build marker and credit line, then closes body and html.
        sw2.WriteLine("<br /><font color=""red"">build-jr080525<br /></font><br />(C)Zensazo Teltaria</body></html>")
        sr2.Close()
        sw2.Close()
        ' Removes both temporary files and temp_m.txt from CDirectory. The next conversion
        ' therefore needs a freshly written temp.txt.
        File.Delete(tempfile)
        File.Delete(tempfile2)
        File.Delete(CDirectory + "\temp_m.txt")
        ' Shows the finished page in the main form's browser control and records its path in
        ' NowAdd.
        Form1.WebBrowser1.Navigate(tempfile4)
        NowAdd = tempfile4
    End Sub


    ''データタイプ２　その１　基本データ
    Sub DataConvert2()

        ' Same two-pass conversion as DataConvert1. It differs in the header line, the title
        ' markers it recognises, the extra normalising in the second pass and the footer text.
        FolderName = CDirectory + "\jdata\" + LocalName + "\"
        Dim sr As System.IO.StreamReader
        Dim sr2 As System.IO.StreamReader
        Dim tempfile As String
        Dim tempfile2 As String
        Dim tempfile4 As String
        Dim linkline As String
        Dim sw1 As System.IO.StreamWriter
        Dim sw2 As System.IO.StreamWriter

        '一括変換する場合（）
        '整理内容
        ' javascriptタグの除去
        ''ダウンロードされた「テーブル方式」ファイルデータをクリーンアップするためのプログラム

        Dim fv As Boolean
        fv = System.IO.Directory.Exists(FolderName)
        If fv = True Then
        Else
            System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(FolderName))
        End If
        Dim K As Integer
        K = 0
        tempfile = TempFolder + "\temp.txt"
        tempfile2 = TempFolder + "\temp2.txt"
        linkline = "<LINK rel=""stylesheet"" href=""../css/style1.css"" type=""text/css"" />"

        sr = New System.IO.StreamReader(tempfile, System.Text.Encoding.GetEncoding("Shift-JIS"))

        sw1 = New System.IO.StreamWriter(tempfile2, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
        ' The second header line holds only the current time. No closing </body></html> is written
        ' to temp2.txt; the footer written after the second pass closes the document.
        sw1.WriteLine("<!-- ★" & JType & "▲ -->" & vbCrLf & Now)
        sw1.WriteLine("<html><META HTTP-EQUIV=""Content-Type"" CONTENT=""text/html;charset=Shift_JIS""><head><title>" + LocalName + JName + "</title>")
        sw1.WriteLine(linkline + "</head><body>")

        Dim Tx1 As String
        Dim Tx2 As String
        Dim scrL As Integer
        Dim Wx As String
        Dim newtag As Byte
        Dim newtag2 As Byte
        Dim A1 As String
        Dim A2 As String
        While sr.EndOfStream = False
            Tx1 = ""
            Tx2 = ""
            Wx = ""
            scrL = 0
            newtag2 = 0
            A1 = ""
            newtag = 0
            A2 = ""
            Tx1 = sr.ReadLine()

            Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx1, "</div>", "</div>" + vbCrLf, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx2, "</tr>", "</tr>" + vbCrLf, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx2, "</td>", "</td>" + vbCrLf, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx2, "</table>", "</table>" + vbCrLf, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            ' The title marker appears as sagari31 or sagari30, with or without a space after =
            ' and with or without quotes; the quoted forms share the first pattern, each bare form
            ' has its own, all matched case-insensitively.
            Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx2, "= ?""sagari3[01]""", "=""arttitle""", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx2, "=sagari31", "=""arttitle""", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx2, "= sagari31", "=""arttitle""", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx2, "=sagari30", "=""arttitle""", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx2, "= sagari30", "=""arttitle""", System.Text.RegularExpressions.RegexOptions.IgnoreCase)

            '2008.03.29追加所
            'javascriptの除去（カラー表示をする前にやくといい）
            'javaのタグなどがあるときはその分を除去する
            If Regex.IsMatch(Tx2, "javascript", RegexOptions.IgnoreCase) = True Then
                scrL = Len(Tx2)
                For k = 0 To scrL - 1
                    Wx = Mid(Tx2, k + 1, 1)
                    If newtag = 1 Then
                        If Wx = ">" Then
                            A1 = A1 + Wx
                            newtag = 0
                            If Regex.IsMatch(A1, "href", RegexOptions.IgnoreCase) = True Then
                                newtag2 = 1
                                A1 = ""
                            Else
                                If newtag2 = 1 Then
                                    A1 = ""
                                    newtag2 = 0
                                Else
                                    A2 = A2 + A1
                                End If
                            End If
                        Else
                            A1 = A1 + Wx
                        End If
                    Else
                        If newtag = 0 Then
                            If Wx = "<" Then
                                A1 = Wx
                                newtag = 1
                            Else
                                A2 = A2 + Wx
                            End If
                        End If
                    End If

                Next
                sw1.WriteLine(A2)
            Else
                sw1.WriteLine(Tx2)

            End If

        End While
        sr.Close()
        sw1.Close()
        'カラー化処理を行う（一括変換の場合）
        '（１）tempfile2のファイルをtempfile4に複写する 
        tempfile4 = FolderName + JName + ".html"
        sr2 = New IO.StreamReader(tempfile2, System.Text.Encoding.GetEncoding("Shift-JIS"))
        sw2 = New IO.StreamWriter(tempfile4, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
        While sr2.EndOfStream = False
            Dim brackets1 As Integer
            Dim Clacket1 As Integer
            Dim UClacket1 As Integer
            Dim R1 As String
            Dim R2 As String
            Dim R3 As String
            Dim a2tag As String
            Dim a As Integer
            Dim ick As Integer
            Dim g1 As Integer
            Dim g2 As Integer
            brackets1 = 0
            Clacket1 = 0
            UClacket1 = 0
            a2tag = ""
            R1 = ""
            R2 = ""
            R3 = ""
            R2 = sr2.ReadLine()
            'カラー化データの作成
            'rubyのために
            R2 = System.Text.RegularExpressions.Regex.Replace(R2, "= ", "=")
            R2 = System.Text.RegularExpressions.Regex.Replace(R2, "\(", "（")
            R2 = System.Text.RegularExpressions.Regex.Replace(R2, "\)", "）")
            ' Half-width corner brackets are widened first so that they also get u1 spans and
            ' close open （ like the full-width ones.
            R2 = System.Text.RegularExpressions.Regex.Replace(R2, "｢", "「")
            R2 = System.Text.RegularExpressions.Regex.Replace(R2, "｣", "」")
            'まず１行の長さ
            ick = R2.Length
            g1 = 0
            g2 = ick - 1
            For a = g1 To g2
                a2tag = ""
                a2tag = R2.Substring(a, 1)
                If a2tag = "（" Then
                    If UClacket1 > 0 Then
                        Clacket1 = Clacket1 + 1
                    End If
                    brackets1 = brackets1 + 1
                    Select Case brackets1
                        Case 1
                            R3 = R3 + "<span class=""t1"">" + a2tag
                        Case 2
                            R3 = R3 + "<span class=""t2"">" + a2tag
                        Case Is > 2
                            R3 = R3 + "<span class=""t3"">" + a2tag
                    End Select
                ElseIf a2tag = "）" And brackets1 > 0 Then
                    R3 = R3 + a2tag + "</span>"
                    brackets1 = brackets1 - 1
                    If Clacket1 > 0 Then Clacket1 = Clacket1 - 1
                ElseIf a2tag = "「" Then
                    R3 = R3 + "<span class=""u1"">" + a2tag 'u1のクラス名を付ける(カギ括弧)
                    UClacket1 = UClacket1 + 1
                ElseIf a2tag = "」" Then
                    R3 = R3 + a2tag + "</span>"
                    UClacket1 = UClacket1 - 1
                    If Clacket1 > 0 Then
                        For ick = 1 To Clacket1
                            R3 = R3 + "</span>"
                        Next
                        brackets1 = brackets1 - Clacket1
                        Clacket1 = 0
                    End If

                Else
                    R3 = R3 + a2tag ''その他の場合
                End If
            Next
            If brackets1 > 0 Then
                For ick = 1 To brackets1
                    R3 = R3 + "</span>"
                Next
            End If
            If UClacket1 > 0 Then
                For ick = 1 To UClacket1
                    R3 = R3 + "</span>"
                Next
            End If
            R1 = R3
            'spanタグをテキストから飛ばす処理を付け加える。
            If System.Text.RegularExpressions.Regex.IsMatch(R1, "arttitle", RegexOptions.IgnoreCase) = True Then
                R1 = Replace(R1, "<span class=""t1"">", "")
                R1 = Replace(R1, "<span class=""t2"">", "")
                R1 = Replace(R1, "<span class=""t3"">", "")
                R1 = Replace(R1, "<span class=""u1"">", "")
                R1 = Replace(R1, "</span>", "")
                R1 = System.Text.RegularExpressions.Regex.Replace(R1, "> <", "><", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            End If
            sw2.WriteLine(R1)
        End While
        ' The footer adds a red notice line, then closes body and html for the whole page.
        sw2.WriteLine("<br /><font color=""red"">build-build-jr080525<br />カラー化されたデータのコピーは認められていません。</font><br />(C)Zensazo Teltaria</body></html>")
        sr2.Close()
        sw2.Close()
        File.Delete(tempfile)
        File.Delete(tempfile2)
        File.Delete(CDirectory + "\temp_m.txt")
        Form1.WebBrowser1.Navigate(tempfile4)
        NowAdd = tempfile4
    End Sub


    ''データタイプ３
    Sub DataConvert3()

        ' Same two-pass layout, but this version writes no header or footer of its own and has no
        ' href-tag scanner. The first pass keeps the input's own head lines and only edits them by
        ' line position.
        FolderName = CDirectory + "\jdata\" + LocalName + "\"
        Dim sr As System.IO.StreamReader
        Dim sr2 As System.IO.StreamReader
        Dim tempfile As String
        Dim tempfile2 As String
        Dim tempfile4 As String
        Dim linkline As String
        Dim sw1 As System.IO.StreamWriter
        Dim sw2 As System.IO.StreamWriter

        Dim fv As Boolean
        fv = System.IO.Directory.Exists(FolderName)
        If fv = True Then
        Else
            System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(FolderName))
        End If
        Dim K As Integer
        K = 0
        tempfile = TempFolder + "\temp.txt"
        tempfile2 = TempFolder + "\temp2.txt"
        linkline = "<LINK rel=""stylesheet"" href=""../css/style1.css"" type=""text/css"" />"

        sr = New System.IO.StreamReader(tempfile, System.Text.Encoding.GetEncoding("Shift-JIS"))
        sw1 = New System.IO.StreamWriter(tempfile2, False, System.Text.Encoding.GetEncoding("Shift-JIS"))

        Dim Tx1 As String
        Dim Tx2 As String
        While sr.EndOfStream = False
            ' K counts the input lines read, starting at 1.
            K = K + 1
            Tx1 = ""
            Tx2 = ""
            Tx1 = sr.ReadLine()
            ' The first input line is copied unchanged.
            If K = 1 Then
                sw1.WriteLine(Tx1)
            ElseIf K = 4 Then
                Tx2 = linkline + vbCrLf + Tx1
                sw1.WriteLine(Tx2)
            Else
                Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx1, "</div>", "</div>" + vbCrLf, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx2, "</tr>", "</tr>" + vbCrLf, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx2, "</td>", "</td>" + vbCrLf, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx2, "</table>", "</table>" + vbCrLf, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                ' Only the quoted form with one space after "=" is turned into a title marker
                ' here.
                Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx2, "= ""sagari31""", "=""arttitle""", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                'リンクタグの除去
                Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx2, "<a href.+?mouse()"">", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx2, "<a h.+?>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                Tx2 = System.Text.RegularExpressions.Regex.Replace(Tx2, "</a>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                sw1.WriteLine(Tx2)
            End If
        End While
        sr.Close()
        sw1.Close()
        'カラー化処理を行う
        tempfile4 = FolderName + JName + ".html"
        sr2 = New IO.StreamReader(tempfile2, System.Text.Encoding.GetEncoding("Shift-JIS"))
        sw2 = New IO.StreamWriter(tempfile4, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
        While sr2.EndOfStream = False
            Dim brackets1 As Integer
            Dim Clacket1 As Integer
            Dim UClacket1 As Integer
            Dim R1 As String
            Dim R2 As String
            Dim R3 As String
            Dim a2tag As String
            Dim a As Integer
            Dim ick As Integer
            Dim g1 As Integer
            Dim g2 As Integer
            brackets1 = 0
            Clacket1 = 0
            UClacket1 = 0
            a2tag = ""
            R1 = ""
            R2 = ""
            R3 = ""
            R2 = sr2.ReadLine()
            'カラー化データの作成
            R2 = System.Text.RegularExpressions.Regex.Replace(R2, "= ", "=")
            R2 = System.Text.RegularExpressions.Regex.Replace(R2, "\(", "（")
            R2 = System.Text.RegularExpressions.Regex.Replace(R2, "\)", "）")
            R2 = System.Text.RegularExpressions.Regex.Replace(R2, "｢", "「")
            R2 = System.Text.RegularExpressions.Regex.Replace(R2, "｣", "」")
            'まず１行の長さ
            ick = R2.Length
            g1 = 0
            g2 = ick - 1
            For a = g1 To g2
                a2tag = ""
                a2tag = R2.Substring(a, 1)
                If a2tag = "（" Then
                    If UClacket1 > 0 Then
                        Clacket1 = Clacket1 + 1
                    End If
                    brackets1 = brackets1 + 1
                    Select Case brackets1
                        Case 1
                            R3 = R3 + "<span class=""t1"">" + a2tag
                        Case 2
                            R3 = R3 + "<span class=""t2"">" + a2tag
                        Case Is > 2
                            R3 = R3 + "<span class=""t3"">" + a2tag
                    End Select
                ElseIf a2tag = "）" And brackets1 > 0 Then
                    R3 = R3 + a2tag + "</span>"
                    brackets1 = brackets1 - 1
                    If Clacket1 > 0 Then Clacket1 = Clacket1 - 1
                ElseIf a2tag = "「" Then
                    R3 = R3 + "<span class=""u1"">" + a2tag 'u1のクラス名を付ける(カギ括弧)
                    UClacket1 = UClacket1 + 1
                ElseIf a2tag = "」" Then
                    R3 = R3 + a2tag + "</span>"
                    UClacket1 = UClacket1 - 1
                    If Clacket1 > 0 Then
                        For ick = 1 To Clacket1
                            R3 = R3 + "</span>"
                        Next
                        brackets1 = brackets1 - Clacket1
                        Clacket1 = 0
                    End If

                Else
                    R3 = R3 + a2tag ''その他の場合
                End If
            Next
            If brackets1 > 0 Then
                For ick = 1 To brackets1
                    R3 = R3 + "</span>"
                Next
            End If
            If UClacket1 > 0 Then
                For ick = 1 To UClacket1
                    R3 = R3 + "</span>"
                Next
            End If
            R1 = R3
            'spanタグをテキストから飛ばす処理を付け加える。
            If System.Text.RegularExpressions.Regex.IsMatch(R1, "arttitle", RegexOptions.IgnoreCase) = True Then
                R1 = Replace(R1, "<span class=""t1"">", "")
                R1 = Replace(R1, "<span class=""t2"">", "")
                R1 = Replace(R1, "<span class=""t3"">", "")
                R1 = Replace(R1, "<span class=""u1"">", "")
                R1 = Replace(R1, "</span>", "")
                R1 = System.Text.RegularExpressions.Regex.Replace(R1, "> <", "><", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            End If
            sw2.WriteLine(R1)
        End While
        sr2.Close()
        sw2.Close()
        ' temp_m.txt is not deleted here, and NowAdd keeps its previous value.
        File.Delete(tempfile)
        File.Delete(tempfile2)
        Form1.WebBrowser1.Navigate(tempfile4)
    End Sub

    ''' <summary>
    ''' Reads CDirectory\temp_j2.txt and sorts each line into xml_j.txt, the input for XML1_2, or
    ''' into log.txt. Both output files are overwritten, not appended.
    ''' </summary>
    Private Sub XML1_1()
        Dim tempfile3 As String
        Dim sr1 As System.IO.StreamReader
        Dim tempfile4 As String
        Dim sw4 As IO.StreamWriter
        Dim sw5 As IO.StreamWriter
        Dim R1 As String

        Dim LogF1 As String
        Dim Wc As Integer
        Dim v1 As Byte


        tempfile3 = CDirectory + "\temp_j2.txt"
        tempfile4 = CDirectory + "\xml_j.txt"
        LogF1 = CDirectory + "\log.txt"

        sr1 = New IO.StreamReader(tempfile3, System.Text.Encoding.GetEncoding("Shift-JIS"))
        sw4 = New IO.StreamWriter(tempfile4, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
        sw5 = New System.IO.StreamWriter(LogF1, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
        Wc = 0

        R1 = Nothing
        v1 = 0
        'カラー化完了済みのファイル（tempfile4ファイルから始め各タグを処理する）
        While sr1.EndOfStream = False
            ' Wc is the 1-based input line number that prefixes each log entry.
            Wc = Wc + 1
            R1 = sr1.ReadLine()
            'はじめにタグの統一を行う
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "<P", "<p", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            ' Like the others, this match is case-insensitive, so any "/p" or "/P" on the line
            ' becomes "/p", inside text or URLs as well.
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "/P", "/p", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "<TH", "<th", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "/TH", "/th", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "<(/?)TR", "<$1tr", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "<(/?)TD", "<$1td", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "<(/?)DIV", "<$1div", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            ' The lazy match stops at the first ">", so `<p class=x>` becomes `<p>`. Any tag whose
            ' name starts with p is also reduced to `<p>`.
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "<p.*?>", "<p>", System.Text.RegularExpressions.RegexOptions.IgnoreCase)

            ' Maps table markup to the element names used in the XML: cells, including </th>
            ' closers, become 列, rows become 行, tables become 表, and bold becomes 強.
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "<td.*?>", "<列>", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "<table.*?>", "<表>", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "<br>", "<br />", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "<b>", "<強>", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "</b>", "</強>", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "</table>", "</表>", System.Text.RegularExpressions.RegexOptions.IgnoreCase)

            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "</td>", "</列>", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "</th>", "</列>", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "<tr.*?>", "<行>", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "</tr>", "</行>", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            'リンクタグの除去
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "<a.*?>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "<a>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "</a>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)

            ' Quotes known class values so that the div clean-up below keeps those tags.
            ' =KOUMIDASHI must be handled before =KOU; otherwise =KOU would match its prefix and
            ' produce `="kou"MIDASHI`.
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "=JYOU", "=""jyou""", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "=KOUMIDASHI", "=""koumidashi""", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "=KOU", "=""kou""", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "=GOU", "=""gou""", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "=SAIBUN1", "=""saibun1""", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "=CHUKI", "=""chuki""", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "=K-CHUKI2", "=""k-chuki2""", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            'divやspanに不適切なタグがあるときはそれを除去する。
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "<div.+=[^""].+?>", "<div>", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            R1 = System.Text.RegularExpressions.Regex.Replace(R1, "</emph>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            'arttitleタグが出たときはフラグを立てる
            If System.Text.RegularExpressions.Regex.IsMatch(R1, "=""arttitle""", RegexOptions.IgnoreCase) = True Then
                v1 = 1
            End If
            If v1 = 0 Then
                'ログ書き込み（書き込む必要がないタグの場合）
                sw5.WriteLine(Wc & ":" & R1)
            Else

                ' After the first title, a line starting with any character other than "<" is
                ' logged instead of kept. An empty line has no first character, so it does not
                ' match and is written to xml_j.txt.
                If System.Text.RegularExpressions.Regex.IsMatch(R1, "^[^<]") = True Then
                    'ログ書き込み（タグが）
                    sw5.WriteLine(Wc & ":^< ***" & R1)
                Else
                    'ログに書き込む場合()
                    If System.Text.RegularExpressions.Regex.IsMatch(R1, "CLASS=J-SETSU>") = True Then
                        'ログ書き込み（タグが）
                        sw5.WriteLine(Wc & "CLASS=J-SETSU***" & R1)
                    Else
                        'ログに書き込む場合()
                        If System.Text.RegularExpressions.Regex.IsMatch(R1, "CLASS=J-SYOU>") = True Then
                            'ログ書き込み（タグが）
                            sw5.WriteLine(Wc & "CLASS=J-SYOU***" & R1)
                        Else
                            ' Only lines from the first title onward that start with a tag and
                            ' carry neither section class reach xml_j.txt.
                            sw4.WriteLine(R1)
                        End If
                    End If
                End If
            End If
        End While
        sr1.Close()
        sw4.Close()
        sw5.Close()

    End Sub

    ''' <summary>
    ''' Needs xml_j.txt from XML1_1 and FolderName and JName from an earlier conversion. It writes
    ''' FolderName + JName + ".xm" and then a ".xml" copy beside it.
    ''' </summary>
    Private Sub XML1_2()
        Dim tempfile5 As String
        Dim tempfile4 As String
        Dim sr6 As System.IO.StreamReader
        Dim sw5 As IO.StreamWriter
        Dim R1 As String
        Dim Wj3 As Integer
        Dim Flg1 As Byte
        Dim Flg2 As Byte
        Dim WkWv As Integer
        Dim sr7 As System.IO.StreamReader
        Dim sw7 As System.IO.StreamWriter
        Dim Wt As String

        tempfile4 = CDirectory + "\xml_j.txt"
        tempfile5 = FolderName + JName + ".xm"

        sr6 = New IO.StreamReader(tempfile4, System.Text.Encoding.GetEncoding("Shift-JIS"))
        sw5 = New IO.StreamWriter(tempfile5, False, System.Text.Encoding.GetEncoding("Shift-JIS"))

        R1 = Nothing
        ' Wj3 counts the lines written to the .xm file, the three header lines first, so WkWv is
        ' the number of the last line that still holds </div>, which the copy below leaves out.
        Wj3 = 3
        Flg1 = 0
        Flg2 = 0
        WkWv = 0

        ' Three header lines come first: the XML declaration, a stylesheet reference to
        ' kensaku.xsl and the root Joubun element. Its title attribute holds the full .xm path.
        sw5.WriteLine("<?xml version=""1.0"" encoding=""Shift_JIS"" ?>")
        sw5.WriteLine("<?xml-stylesheet type=""text/xsl"" href=""kensaku.xsl"" ?>")
        sw5.WriteLine("<Joubun title=""" & tempfile5 & "  build 1.0001"">")

        While sr6.EndOfStream = False
            R1 = sr6.ReadLine()
            ' Flg1 is set here and cleared again within the same title-line branch below, so it
            ' marks only the line being read.
            If System.Text.RegularExpressions.Regex.IsMatch(R1, "=""arttitle""", RegexOptions.IgnoreCase) = True Then
                Flg1 = 1
            End If
            If Flg1 = 1 Then
                'タイトルタグがあったとき
                If System.Text.RegularExpressions.Regex.IsMatch(R1, "=""arttitle""", RegexOptions.IgnoreCase) = True Then
                    'タイトルタグのうち初回のタグだけをタイトルタグと同じ文章タグに振り分ける。
                    'その他の場合は凡例として<pp1>タグに振り分ける 
                    If Flg2 = 0 Then
                        ' The lazy `<div.+?>` reaches only to the first ">" after "<div", so only
                        ' the first div open tag on the line is replaced.
                        R1 = System.Text.RegularExpressions.Regex.Replace(R1, "<div.+?>", "<Jou><Honbun><pp1>", RegexOptions.IgnoreCase)
                        Flg2 = 1
                        R1 = System.Text.RegularExpressions.Regex.Replace(R1, "</div>", "</pp1>", RegexOptions.IgnoreCase)
                        Flg1 = 0
                    ElseIf Flg2 = 1 Then
                        R1 = System.Text.RegularExpressions.Regex.Replace(R1, "<div.+?>", "</Honbun></Jou>" + vbCrLf + "<Jou><Honbun><pp1>", RegexOptions.IgnoreCase)
                        R1 = System.Text.RegularExpressions.Regex.Replace(R1, "</div>", "</pp1>", RegexOptions.IgnoreCase)
                        Flg1 = 0
                    End If

                Else
                    'タイトルタグがない場合
                    If System.Text.RegularExpressions.Regex.IsMatch(R1, "<div", RegexOptions.IgnoreCase) = True Then
                    Else
                        R1 = System.Text.RegularExpressions.Regex.Replace(R1, "</div>", "</pp1>", RegexOptions.IgnoreCase)
                    End If
                End If

            End If

            sw5.WriteLine(R1)
            ' Counts the physical lines R1 occupies in the file. Normally this adds 1. A later
            ' title line holding "</Honbun></Jou>" CRLF "<Jou>..." splits into 2 parts on vbLf, so
            ' it adds 2.
            Wj3 = Wj3 + UBound(Split(R1, vbLf)) + 1
            ' This is tested after the replacements above, so title lines whose </div> became
            ' </pp1> do not move WkWv.
            If System.Text.RegularExpressions.Regex.IsMatch(R1, "</div>", RegexOptions.IgnoreCase) = True Then
                WkWv = Wj3
            End If

        End While


        ' Closes the last open Honbun and Jou and the root Joubun.
        sw5.WriteLine("</Honbun></Jou></Joubun>")
        sr6.Close()
        sw5.Close()
        'xmファイルの読み込み（xmファイルは書き込み禁止ファイル）
        sr7 = New System.IO.StreamReader(tempfile5, System.Text.Encoding.GetEncoding("Shift-JIS"))
        sw7 = New System.IO.StreamWriter(tempfile5 + "l", False, System.Text.Encoding.GetEncoding("Shift-JIS"))
        Wt = ""
        Wj3 = 0
        While sr7.EndOfStream = False
            Wt = sr7.ReadLine()
            Wj3 = Wj3 + 1
            If Wj3 = WkWv Then
            Else
                sw7.WriteLine(Wt)
            End If
        End While
        sr7.Close()
        sw7.Close()


    End Sub


End Module
