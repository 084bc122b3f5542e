' Startup module for SplitClash, holding shared settings, message helpers, file shredding and
' deletion, error logging, and path conversion relative to the Desktop or the Personal folder.
' main looks at the joined command line. An existing file goes to a hidden Form1 through xStart.
' Otherwise FmMain opens as a dialog with a folder taken from the argument or from the saved xLog
' text. ZetPas and SotPas are a matched pair: the prefixed string ZetPas produces is the one
' SotPas turns back into an absolute path. Enc is used for every text read and write here.
Imports System.IO
Imports System.Text

Module Main

    Public Const xVersion As String = "SplitClash 0.1.1(Beta-2)"
    'Smf = path of my directory
    Public Smf As String = Path.Combine _
                (Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ClsJn")
    ''' <summary>
    ''' These paths all sit under Smf, but in this module only xLog is read and only ErLog is
    ''' written.
    ''' </summary>
    Public Svf As String = Path.Combine(Smf, "Svf")
    Public DmyF As String = Path.Combine(Smf, "Dvf")
    Public xLog As String = Path.Combine(Smf, "dat.dat")
    Public ErLog As String = Path.Combine(Smf, "ErrorLog.txt")

    ''' <summary>
    ''' Arrays declared with this as their upper bound hold 60001 bytes, since VB bounds are
    ''' inclusive.
    ''' </summary>
    Public Const BufferSize As Long = 60000
    Public Enc As Encoding = Encoding.GetEncoding("ISO-2022-JP")

    Public Sfm As FmMain
    Public VwFm() As Form1
    Public PinCd As String
    Public PasA As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
    Public PasB As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

    ''' <summary>
    ''' Any path-like argument decides the mode, and VwFm and PinCd are set before the main dialog
    ''' opens.
    ''' </summary>
    Public Sub main(ByVal cmd() As String)
        ' Joining with spaces rebuilds a path containing spaces that the shell split into several
        ' arguments; with no arguments it yields an empty string, which matches neither check
        ' below.
        Dim xFN As String = Join(cmd)
        PinCd = ""

        ' A file argument opens only the hidden viewer and returns without creating FmMain.
        If File.Exists(xFN) Then
            Dim xVw As New Form1
            xVw.Stf = xFN
            xVw.Visible = False
            xVw.xStart()
            Return
        End If

        Sfm = New FmMain
        If IO.Directory.Exists(xFN) Then
            Sfm.xFol = xFN
        Else
            Sfm.xFol = xLoadData()
        End If
        ' This gives VwFm three slots, indices 0 to 2.
        ReDim VwFm(2)
        Sfm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns an empty string when no saved folder exists, so FmMain receives an empty xFol.
    ''' </summary>
    Public Function xLoadData() As String
        If File.Exists(xLog) = False Then Return ""
        Return File.ReadAllText(xLog, Enc)
    End Function

    Public Sub ErrMsg(ByVal xData As String)
        MsgBox(xData, MsgBoxStyle.Exclamation, "エラー")
    End Sub

    Public Sub IfoMsg(ByVal xData As String)
        MsgBox(xData, MsgBoxStyle.Information, "SplitClash")
    End Sub

    ''' <summary>
    ''' Returns "+OK" when the file is gone or was never there, and otherwise a Japanese message.
    ''' The file is overwritten with random data and then with 0xFF bytes, cut to a random length,
    ''' renamed to a random name and deleted.
    ''' </summary>
    Public Function SyuD(ByVal xFile As String) As String
        Dim xRen As String
        If System.IO.File.Exists(xFile) = False Then Return "+OK"
        Dim fs As IO.FileStream

        Try
            ' Write-only access is enough for overwriting; if the open fails, nothing has been
            ' changed yet.
            fs = New IO.FileStream(xFile, IO.FileMode.Open, IO.FileAccess.Write)
        Catch Ex As System.Exception
            Return System.IO.Path.GetFileName(xFile) + "が開けません"
        End Try


        Try
            'ランダムバイトを書込み
            Dim r As New Random(Environment.TickCount)
            Dim data(BufferSize) As Byte
            Dim filesize As Long = fs.Length
            Dim writepos As Long = 0
            '8Pass
            For xh As Long = 0 To 7
                fs.Position = 0
                writepos = 0
                ' Whole buffers are written until the position passes the original length, so a
                ' 100,000-byte file receives two buffers, 120,002 bytes, in each pass.
                Do
                    r.NextBytes(data)
                    fs.Write(data, 0, data.Length)
                    writepos += data.Length
                Loop While writepos <= filesize
            Next
            '1Pass
            ReDim data(0 To BufferSize)
            For xh As Long = 0 To data.Length - 1
                data(xh) = 255
            Next
            fs.Position = 0
            writepos = 0
            Do
                fs.Write(data, 0, data.Length)
                writepos += data.Length
            Loop While writepos <= filesize

            ' Random.Next excludes its upper bound, so the remaining length is 1000 to 9999 bytes.
            fs.SetLength(r.Next(1000, 10000))
            fs.Close()

            ' A fresh random name is drawn until it collides with no existing file in the same
            ' folder.
            Do
                xRen = Path.Combine(System.IO.Path.GetDirectoryName(xFile), Path.GetRandomFileName)
            Loop While File.Exists(xRen) = True
            File.Move(xFile, xRen)
            Kill(xRen)

            ' Success needs both the original name and the temporary name to be gone.
            If System.IO.File.Exists(xFile) = False AndAlso System.IO.File.Exists(xRen) = False Then
                Return "+OK"
            Else
                Return "削除失敗"
            End If
        Catch ex As Exception
            Return "ファイルを消去できません。"
        Finally
            Try
                fs.Close()
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' True means the file is absent afterwards, including when it never existed; any exception
    ''' gives False.
    ''' </summary>
    Public Function xKill(ByVal xFile As String) As Boolean
        Try
            If File.Exists(xFile) = False Then Return True
            Kill(xFile)
            If File.Exists(xFile) = False Then Return True
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' WriteAllText replaces the log, so only the latest message is kept.
    ''' </summary>
    Public Sub DrowLog(ByVal xStr As String)
        Dim xDir As String = Path.GetDirectoryName(ErLog)
        If Directory.Exists(xDir) = False Then
            Directory.CreateDirectory(xDir)
        End If
        File.WriteAllText(ErLog, xStr, Enc)
    End Sub

    ''' <summary>
    ''' Mode 0 returns the path unchanged. Modes 1 and 2 return "1" or "2", a line feed, and the
    ''' path relative to the Desktop or the Personal folder. "-Err" is returned when the path is not
    ''' under that folder. Other modes return the input.
    ''' </summary>
    Public Function ZetPas(ByVal xPass As String, ByVal Mode As Integer) As String
        Dim xSj() As String = xPass.Split(Path.DirectorySeparatorChar)
        Dim I As Integer
        Dim xNp As String
        If Mode = 0 Then Return xPass
        If Mode = 1 Then
            Dim xW() As String = PasA.Split(Path.DirectorySeparatorChar)
            ' The prefix test compares the base folder's segments one by one, with case-sensitive
            ' equality.
            If xW.Length > xSj.Length Then Return "-Err"
            For I = 0 To xW.Length - 1
                If xW(I) <> xSj(I) Then Return "-Err"
            Next
            ' Resolving through Uri and unescaping turns %20 and similar escapes back into
            ' characters, and the slashes back into backslashes.
            Dim xUA As New Uri(PasA)
            Dim xUB As New Uri(xUA, xPass)
            xNp = xUA.MakeRelativeUri(xUB).ToString
            xNp = Uri.UnescapeDataString(xNp)
            xNp = xNp.Replace("/", "\")
            Return "1" + ControlChars.Lf + xNp
        End If
        If Mode = 2 Then
            Dim xW() As String = PasB.Split(Path.DirectorySeparatorChar)
            If xW.Length > xSj.Length Then Return "-Err"
            For I = 0 To xW.Length - 1
                If xW(I) <> xSj(I) Then Return "-Err"
            Next
            Dim xUA As New Uri(PasB)
            Dim xUB As New Uri(xUA, xPass)
            xNp = xUA.MakeRelativeUri(xUB).ToString
            xNp = Uri.UnescapeDataString(xNp)
            xNp = xNp.Replace("/", "\")
            Return "2" + ControlChars.Lf + xNp
        End If
        Return xPass
    End Function

    ''' <summary>
    ''' Reverses ZetPas. Text without a line feed, or with an unknown prefix, is returned as it is,
    ''' so plain absolute paths pass straight through.
    ''' </summary>
    Public Function SotPas(ByVal xPass As String) As String
        Dim xSP() As String = xPass.Split(ControlChars.Lf)
        If xSP.Length = 1 Then Return xPass
        If xSP(0) = "1" Then
            Dim xUA As New Uri(PasA)
            Dim xUB As New Uri(xUA, xSP(1))
            Return xUB.LocalPath
        ElseIf xSP(0) = "2" Then
            Dim xUA As New Uri(PasB)
            Dim xUB As New Uri(xUA, xSP(1))
            Return xUB.LocalPath
        End If
        Return xPass
    End Function

    '
    ' ドライブチェックメソッド
    '
    Public Function DriveCheck2() As String
        Dim d As String = ""
        Dim drives As System.IO.DriveInfo()
        Try
            'ドライブ情報の取得
            drives = System.IO.DriveInfo.GetDrives()
            Dim drive As System.IO.DriveInfo
            'リムーバブルドライブの列挙
            For Each drive In drives
                If drive.DriveType = System.IO.DriveType.Removable Then
                    d = drive.RootDirectory.ToString()
                    Exit For
                Else
                    d = ""
                End If
            Next
        Catch ex As Exception
            d = ""
        End Try
        Return d
    End Function

    Public Class ListViewItemComparer
        Implements System.Collections.IComparer

        Private _column As Integer

        Public Sub New(ByVal col As Integer)
            _column = col
        End Sub

        ''' <summary>
        ''' Compares the subitem text of the chosen column with a culture-aware string comparison,
        ''' so a column index past either item's subitems throws.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
            Implements System.Collections.IComparer.Compare

            Dim itemx As ListViewItem = CType(x, ListViewItem)
            Dim itemy As ListViewItem = CType(y, ListViewItem)

            '文字列で並べ替える場合
            Return String.Compare(itemx.SubItems(_column).Text, _
                itemy.SubItems(_column).Text)
        End Function
    End Class

End Module
