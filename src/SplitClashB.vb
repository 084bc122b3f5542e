' Rebuilds an original file from two halves: a data file (xFileA) and a paired key file (xFileB),
' optionally protected by a password. Hedder must run first. It decodes the 1003-byte first header
' of file A, then finds or opens a key file whose header carries the same hash text. It then
' decodes a second 501-byte record from both files, which gives the output name, timestamps, size
' and read-only flag, and sets HedderOkay to 9. ClsJoin then reads both files from byte 1504
' onward, unscrambles each chunk, interleaves the bytes A, B, A, B into xSave3, and accepts the
' result only when its hash matches the one from file A. The keys found by Hedder live in private
' fields, and the permutation cached in Spb is shared by every unshuffle call.
Imports System.IO
Imports System.IO.Directory
Imports System.IO.Path
Imports System.IO.DriveInfo

Public Class SplitClashB
    Public xFileA As String
    Public xFileB As String
    Public xSave1 As String
    Public xSave2 As String
    ''' <summary>
    ''' Output path written by ClsJoin; it is opened with FileMode.CreateNew, which fails if the
    ''' file exists.
    ''' </summary>
    Public xSave3 As String
    ''' <summary>
    ''' Key-file search mode from header field 2: 1 CD drives, 2 removable drives, 3 network drives,
    ''' 4 the folder derived from xSave1; any other value finds nothing.
    ''' </summary>
    Public xModeA As Integer
    Public xModeB As String
    Public xModeC As String
    Public xReadOnly As Boolean
    Public Seacret As Boolean
    Public xFiSize As String
    Public xExt As String
    ''' <summary>
    ''' Hash text from file A's header; a key file must carry the same text, and the joined output's
    ''' hash must equal it.
    ''' </summary>
    Public xHs As String
    ''' <summary>
    ''' Set to 9 only when Hedder completes both header stages; ClsJoin refuses to run otherwise.
    ''' </summary>
    Public HedderOkay As Integer
    Public SgFile As String
    Public IsPass As Boolean
    ''' <summary>
    ''' 0 when the second record's fifth field is "0", otherwise 1; Hedder resets it to 1 first.
    ''' </summary>
    Public Huk As Integer
    ''' <summary>
    ''' Diagnostic detail for failures, such as the length shortfall, mismatched check bytes or the
    ''' exception text from ClsJoin.
    ''' </summary>
    Public RefStr As String
    ''' <summary>
    ''' KeyA1/KeyA2 come from file A's first header and KeyB1/KeyB2 from the key file; KeyA1+KeyB1
    ''' keys the permutation, KeyA2 and KeyB2 seed the XOR streams.
    ''' </summary>
    Private KeyA1 As Long
    Private KeyA2 As Long
    Private KeyB1 As Long
    Private KeyB2 As Long
    ''' <summary>
    ''' Permutation cached by xSufSt; xSuffleB reuses it whenever its length matches, so callers
    ''' empty it before switching keys.
    ''' </summary>
    Dim Spb() As Long
    ''' <summary>
    ''' Cancel flag polled once per chunk in ClsJoin after DoEvents.
    ''' </summary>
    Public Cfg As Boolean
    ''' <summary>
    ''' Password text, required when file A starts with two zero bytes.
    ''' </summary>
    Public Ang As String
    ''' <summary>
    ''' Returns "+ALLOK" when both stages decoded, "+OK" when file A's header was read but the
    ''' search found no matching key file (HedderOkay stays 0), otherwise an error message. It
    ''' clears all header-derived fields first, so a failed call leaves nothing from an earlier
    ''' file.
    ''' </summary>
    Public Function Hedder() As String
        If File.Exists(xFileA) = False Then Hedder = "復号化するファイルが読み込めません。" : Exit Function
        xSave1 = ""
        xSave2 = ""
        xModeA = 0
        xModeB = ""
        xModeC = ""
        xReadOnly = False
        Seacret = False
        xFiSize = ""
        xExt = ""
        RefStr = ""
        Huk = 1
        HedderOkay = 0
        KeyA1 = 0 : KeyA2 = 0 : KeyB1 = 0 : KeyB2 = 0
        Dim xPass1() As Byte = {}
        Dim xAY() As String
        Dim xFs1, xFs2 As System.IO.FileStream
        Dim xBH As Long
        Dim xLV As Long
        Dim xIx As Long
        Dim xSeed1, xSeed2 As Long
        Dim yRan, zRan As System.Random
        Dim xGc As String
        Dim xBt, xBt2 As Byte
        Dim yDa As DateTime

        Dim xBaH() As Byte = {}
        Dim xBbH() As Byte
        Dim xGb() As Byte

        Dim xSx As System.Collections.ArrayList

        '照合準備
        Dim xFela As System.Exception
        Try
            xFs1 = New FileStream(xFileA, FileMode.Open, FileAccess.Read)
        Catch xFela
            Hedder = xFileA & "が開けません"
            Exit Function
        End Try

        Try


            xBH = 1500

            If xFs1.Length < xBH Then RefStr = "ファイル長が不足しています。 " & xFs1.Length.ToString & " / " & xBH.ToString : Hedder = "このファイルは処理できません。" : Exit Function
            xBbH = New Byte(1) {}
            xBaH = {}
            xFs1.Read(xBbH, 0, xBbH.Length)
            ' Two zero seed bytes mark a password-protected file; the seeds then come from the
            ' first two bytes of the MD5 of the password instead of from the file.
            If (xBbH(0) = 0 AndAlso xBbH(1) = 0) Then
                IsPass = True
                If Me.Ang = "" Then  'パス無
                    Hedder = "パスワードが必要です"
                    Exit Function
                End If
                Dim xMD5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
                xPass1 = Main.Enc.GetBytes(Me.Ang)
                xPass1 = xMD5.ComputeHash(xPass1)
                If xPass1.Length < 2 Then
                    ReDim Preserve xPass1(1)
                    xPass1(0) = 99
                    xPass1(1) = 99
                End If
                xSeed1 = xPass1(0)
                xSeed2 = xPass1(1)
            Else
                IsPass = False
                xSeed1 = xBbH(0)
                xSeed2 = xBbH(1)
            End If
            ' After the seeds come one check byte and 1000 scrambled header bytes; the check byte
            ' must equal ClashComm.xBx of those bytes.
            xBt = xFs1.ReadByte
            xBbH = New Byte(999) {}
            xFs1.Read(xBbH, 0, xBbH.Length)
            xBt2 = ClashComm.xBx(xBbH)
            If xBt2 <> xBt Then RefStr = "Bx照合異常 ヘッダ① " & xBt.ToString & " / " & xBt2.ToString : Hedder = "このファイルは処理できません。" : Exit Function
            ' Emptying Spb makes xSuffleB build a permutation from xSeed2; the 1000 bytes form ten
            ' 100-byte blocks, all reordered by that same permutation.
            ReDim Spb(-1)
            xSuffleB(xSeed2, xBbH, xBaH)
            ' Random with a fixed seed always yields the same byte sequence, so the mask XORed
            ' here is reproducible from xSeed1.
            yRan = New System.Random(xSeed1)
            ReDim xBbH(xBaH.Length - 1)
            yRan.NextBytes(xBbH)
            ' In password mode the bytes are also XORed with the password hash, the index wrapping
            ' at the password's length.
            If IsPass Then
                xIx = 0
                For xLV = 0 To xBaH.Length - 1
                    xBaH(xLV) = xBaH(xLV) Xor xPass1(xIx)
                    xIx += 1 : xIx = xIx Mod Me.Ang.Length
                Next
            End If
            For xLV = 0 To xBbH.Length - 1
                xBaH(xLV) = xBaH(xLV) Xor xBbH(xLV)
            Next
            ' Lines are padded to nine entries so absent fields do not fail: 0 tag, 1 xSave1, 2
            ' mode, 3 extension, 4 hash, 5-6 keys A, 7 secret flag.
            xGc = New String(Main.Enc.GetChars(xBaH))
            xAY = xGc.Split(vbCrLf)
            ReDim Preserve xAY(8)
            If xAY(0) <> ("<MbSplitA>") Then RefStr = "照合ヘッダ異常 ヘッダ①" & xAY(0) : Hedder = "このファイルは処理できません。" : Exit Function
            xSave1 = xAY(1)
            xModeA = Val(xAY(2))
            xExt = xAY(3)
            xHs = xAY(4)
            KeyA1 = Val(xAY(5))
            KeyA2 = Val(xAY(6))
            Seacret = xAY(7) = "1"
        Catch
            Try
                xFs1.Close()
            Catch
                Hedder = "ファイルＡエラー"
                Exit Function
            End Try
            Hedder = "ファイルＡエラー"
            Exit Function
        Finally
            ' On success file A stays open at position 1003, where the second record is read later
            ' in this function.
            If Hedder <> "" Then Try : xFs1.Close() : Catch : End Try
        End Try

        '照合
        Try

            Dim xGff As String
            Dim xZam() As Byte = {}
            Dim xZamb() As Byte

            Dim xGti() As Byte

            ' Without an explicit key file, candidates come from DriveCheck; the first whose
            ' header decodes with the expected tag and a hash field equal to xHs is used.
            If (SgFile = "") Then
                '並列キーファイル検索
                xSx = DriveCheck()
                ' An empty candidate list returns "+OK" with HedderOkay still 0, so ClsJoin will
                ' refuse.
                If xSx.Count = 0 Then Hedder = "+OK" : Exit Function
                For Each xGff In xSx
                    If File.Exists(xGff) Then
                        Try
                            xFs2 = New FileStream(xGff, FileMode.Open, FileAccess.Read)
                        Catch
                            Continue For
                        End Try
                        xBbH = New Byte(1) {}
                        xFs2.Read(xBbH, 0, xBbH.Length)
                        ' Key files have no zero-seed marker; seeds always come from their first
                        ' two bytes, while the password XOR still applies when file A was
                        ' protected.
                        xSeed1 = xBbH(0)
                        xSeed2 = xBbH(1)
                        xBt = xFs2.ReadByte
                        '出だしCRC検査
                        xBbH = New Byte(999) {}
                        xFs2.Read(xBbH, 0, xBbH.Length)
                        xBt2 = ClashComm.xBx(xBbH)
                        If xBt2 = xBt Then
                            ReDim Spb(-1)
                            xSuffleB(xSeed2, xBbH, xZam)
                            yRan = New System.Random(xSeed1)
                            ReDim xZamb(xZam.Length - 1)
                            yRan.NextBytes(xZamb)
                            If xPass1.Length Then
                                xIx = 0
                                For xLV = 0 To xZam.Length - 1
                                    xZam(xLV) = xZam(xLV) Xor xPass1(xIx)
                                    xIx += 1 : xIx = xIx Mod Me.Ang.Length
                                Next
                            End If
                            For xLV = 0 To xZamb.Length - 1
                                xZam(xLV) = xZam(xLV) Xor xZamb(xLV)
                            Next
                            xGc = New String(Main.Enc.GetChars(xZam))
                            xAY = xGc.Split(vbCrLf)
                            ' Padded to five entries: 0 tag, 1 hash pairing it with file A, 2-3
                            ' keys B. A wrong tag or hash sends the candidate to LOT, which closes
                            ' it and moves on.
                            ReDim Preserve xAY(4)
                            '伝票
                            If xAY(0) <> ("<MbSplitB>") Then GoTo LOT

                            '対象外(例：別処理で作られたキーファイル)
                            If xAY(1) <> xHs Then GoTo LOT

                            '該当ファイル
                            xFileB = xGff
                            KeyB1 = Val(xAY(2))
                            KeyB2 = Val(xAY(3))
                            ' Skips the close at LOT so xFs2 stays open at position 1003 for the
                            ' second record.
                            GoTo LOBC
                        End If
LOT:
                        xFs2.Close()
                    End If
                Next
                ' Reached only when no candidate matched.
                Hedder = "+OK"
                Exit Function
            Else
                ' An explicit key file is decoded the same way, but each failed check returns its
                ' own message instead of trying another file.
                If File.Exists(SgFile) = False Then Hedder = "照合失敗・キーファイルがありません" : Exit Function
                Try
                    xFs2 = New FileStream(SgFile, FileMode.Open, FileAccess.Read)
                Catch
                    Hedder = "照合失敗・キーファイルにアクセスできません"
                    Exit Function
                End Try
                xBbH = New Byte(1) {}
                xFs2.Read(xBbH, 0, xBbH.Length)
                xSeed1 = xBbH(0)
                xSeed2 = xBbH(1)

                xBt = xFs2.ReadByte
                xBbH = New Byte(999) {}
                xFs2.Read(xBbH, 0, xBbH.Length)
                xBt2 = ClashComm.xBx(xBbH)
                If xBt2 <> xBt Then Hedder = "ＲＣコード①異常" : Exit Function

                ReDim Spb(-1)
                xSuffleB(xSeed2, xBbH, xZam)
                yRan = New System.Random(xSeed1)
                ReDim xZamb(xZam.Length - 1)
                yRan.NextBytes(xZamb)
                If xPass1.Length Then
                    xIx = 0
                    For xLV = 0 To xZam.Length - 1
                        xZam(xLV) = xZam(xLV) Xor xPass1(xIx)
                        xIx += 1 : xIx = xIx Mod Me.Ang.Length
                    Next
                End If
                For xLV = 0 To xZamb.Length - 1
                    xZam(xLV) = xZam(xLV) Xor xZamb(xLV)
                Next
                xGc = New String(Main.Enc.GetChars(xZam))
                xAY = xGc.Split(vbCrLf)
                ReDim Preserve xAY(4)

                If xAY(0) <> "<MbSplitB>" Then Hedder = "ファイル種別判別失敗" : Exit Function

                If xAY(1) <> xHs Then Hedder = "ハッシュコード不一致" : Exit Function
                xFileB = SgFile
                KeyB1 = Val(xAY(2))
                KeyB2 = Val(xAY(3))
            End If
LOBC:
            '本処理へ
            xBH = 500
            ' Second stage: each file holds a check byte and 500 bytes starting at 1003. Even
            ' output bytes come from file A masked by Random(KeyB2), odd ones from the key file
            ' masked by Random(KeyA2).
            xBbH = New Byte(xBH - 1) {}
            xBt = xFs1.ReadByte
            xFs1.Read(xBbH, 0, xBbH.Length)

            xBt2 = ClashComm.xBx(xBbH)
            If xBt <> xBt2 Then Hedder = xFileA & " のデータは壊れています。" : Exit Function

            xGb = New Byte(xBH - 1) {}
            xBt = xFs2.ReadByte
            xFs2.Read(xGb, 0, xGb.Length)
            xBt2 = ClashComm.xBx(xGb)
            If xBt <> xBt2 Then Hedder = xFileB & " のデータは壊れています。" : Exit Function

            Dim xGa(xBH - 1) As Byte
            Dim xGz(xBH - 1) As Byte

            zRan = New System.Random(KeyA2)
            yRan = New System.Random(KeyB2)
            zRan.NextBytes(xGa)
            yRan.NextBytes(xGz)

            ReDim xGti(999)

            ' For xLV = 6, xIx = 3, so xGti(6) is file A byte 3 and xGti(7) is key-file byte 3.
            For xLV = 0 To 999 Step 2
                xIx = Int(xLV / 2)
                xGti(xLV) = xBbH(xIx) Xor xGz(xIx)
                xGti(xLV + 1) = xGb(xIx) Xor xGa(xIx)
            Next
            ReDim Spb(-1)
            xSuffleB(KeyA1 + KeyB1, xGti, xBbH)
            xBbH = xGti
            xGc = New String(Main.Enc.GetChars(xBbH))

            ' Second-record fields: 0 output name, 1 creation time, 2 last write time, 3 original
            ' size, 4 read-only marker.
            xAY = xGc.Split(vbCrLf)
            ReDim Preserve xAY(5)
            xSave2 = xAY(0)


            ' Dates are stored in string fields only when they parse; ClsJoin parses them again
            ' before applying them.
            If DateTime.TryParse(xAY(1), yDa) Then xModeB = yDa
            If DateTime.TryParse(xAY(2), yDa) Then xModeC = yDa
            xFiSize = xAY(3)
            If xAY(4) = "0" Then
                'RdOnly解除対象
                Huk = 0
            Else
                '読取専用復活対象ファイル
                Huk = 1
            End If
            HedderOkay = 9
            Try : xFs1.Close() : Catch : End Try
            Try : xFs2.Close() : Catch : End Try
            Hedder = "+ALLOK"

        Catch xf As Exception
            ' Any exception here gives a generic message; Finally closes both streams, ignoring
            ' errors from streams never opened.
            Hedder = "例外エラー"
        Finally
            Try : xFs1.Close() : Catch : End Try
            Try : xFs2.Close() : Catch : End Try
        End Try

    End Function
    ''' <summary>
    ''' Writes the joined file to xSave3 from the values left by a successful Hedder, returning
    ''' "+OK" when the output hash matches xHs, else an error message.
    ''' </summary>
    Public Function ClsJoin() As String
        If HedderOkay <> 9 Then Return "ヘッダ情報の取得ができていません。"
        If File.Exists(xFileA) = False Then Return "復号化するファイルが読み込めません"
        If File.Exists(xFileB) = False Then Return "復号化するファイルが読み込めません"

        If Not Main.xKill(xSave3) Then Return "ファイルの上書きができません"
        Dim xE1 As String
        Dim xFs1, xFs2, xFs3 As FileStream
        Try
            xFs1 = New FileStream(xFileA, FileMode.Open, FileAccess.Read)
            xFs2 = New FileStream(xFileB, FileMode.Open, FileAccess.Read)
        Catch
            Try : xFs1.Close() : Catch : End Try
            xE1 = "ファイルを開けません。"
            GoTo LOZA
        End Try
        Dim xPc, xEr As Long
        ' Data starts at 1504: 2 seed bytes, 1 check byte, 1000 header bytes, then 1 check byte
        ' and 500 record bytes.
        Dim xBd As Long = 1504 'KEY1504BYTE

        If xFs1.Length < xBd OrElse xFs2.Length < xBd Then
            xFs1.Close()
            xFs2.Close()
            Return "このファイルは処理できません。"
        End If

        Try
            xFs3 = New FileStream(xSave3, FileMode.CreateNew, FileAccess.Write)
        Catch
            xFs1.Close() : xFs2.Close()
            xE1 = "ファイルを開けません。"
            GoTo LOZA
        End Try

        Dim xRan As Integer
        Dim yRan As Random
        Dim zRan As Random

        Try

            ' Each stream is created once and consumed chunk by chunk in file order; file A's
            ' chunks are masked with Random(KeyB2), the key file's with Random(KeyA2).
            xRan = KeyA2
            yRan = New Random(xRan)
            xRan = KeyB2
            zRan = New Random(xRan)

            xFs1.Position = xBd
            xFs2.Position = xBd

            Dim xC1, xCa As Long
            Do
                Application.DoEvents()
                If Cfg Then xE1 = "キャンセルされました" : GoTo LOZA
                ' At most BufferSize bytes per side; final chunks may be shorter, or empty at end
                ' of file.
                xC1 = xFs1.Length - xFs1.Position
                xC1 = IIf(xC1 > BufferSize, BufferSize, xC1)
                Dim xM1(xC1 - 1) As Byte
                Dim xR1(xC1 - 1) As Byte
                xFs1.Read(xM1, 0, xM1.Length)
                zRan.NextBytes(xR1)

                xCa = xFs2.Length - xFs2.Position
                xCa = IIf(xCa > BufferSize, BufferSize, xCa)
                Dim xM2(xCa - 1) As Byte
                Dim xR2(xCa - 1) As Byte
                xFs2.Read(xM2, 0, xM2.Length)
                yRan.NextBytes(xR2)
                ' Cleared every chunk because a tail's length can differ; xSuffleB rebuilds the
                ' permutation from KeyA1+KeyB1 for each size needed.
                ReDim Spb(-1)
                ' The same array as input and output works because xSuffleB ReDims the ByRef
                ' output into a new array while reading the old one through the ByVal parameter.
                xSuffleB(KeyA1 + KeyB1, xM1, xM1)
                xSuffleB(KeyA1 + KeyB1, xM2, xM2)
                ' For xPc = 5, xVd = 2 and the odd index takes xM2(2). With an odd total size file
                ' A's chunk is one longer: chunks of 3 and 2 give 5 bytes, the last (xPc = 4)
                ' being xM1(2).
                Dim xK1(xC1 + xCa - 1) As Byte
                Dim xVd As Long
                For xPc = 0 To xC1 + xCa - 1
                    xVd = Int(xPc / 2)
                    If xPc Mod 2 = 0 Then
                        xK1(xPc) = xM1(xVd) Xor xR1(xVd)
                    Else
                        xK1(xPc) = xM2(xVd) Xor xR2(xVd)
                    End If
                Next
                xFs3.Write(xK1, 0, xK1.Length)
                xEr += xK1.Length
                ' Stops once the running total reaches the size from the header, or when a pass
                ' yields no bytes.
                If xEr >= xFiSize OrElse xK1.Length = 0 Then Exit Do
            Loop
            Try : xFs1.Close() : Catch : End Try
            Try : xFs2.Close() : Catch : End Try
            Try : xFs3.Close() : Catch : End Try
            Dim xFa As New System.IO.FileInfo(xSave3)
            Dim yDa As DateTime
            If DateTime.TryParse(xModeB, yDa) Then xFa.CreationTime = yDa
            If DateTime.TryParse(xModeC, yDa) Then xFa.LastWriteTime = yDa
            ' The result counts only if ClashComm.xMd5Hash of it equals xHs; otherwise it is
            ' passed to Main.SyuD and a hash error is returned.
            Dim xGe As String = ClashComm.xMd5Hash(xSave3)
            If xGe = xHs Then
                xE1 = "+OK"
                GoTo LOZA
            End If
            Try : xFs3.Close() : Catch : End Try
            'ハッシュエラー
            Try
                Main.SyuD(xSave3)
            Catch
            End Try
            xE1 = "ハッシュエラー"
            GoTo LOZA
        Catch xa As Exception
            ' The exception text goes to RefStr, and the partial output is passed to Main.SyuD.
            RefStr = xa.ToString
            Try : xFs3.Close() : Catch : End Try
            Try : Main.SyuD(xSave3) : Catch : End Try
            xE1 = "例外エラー"
        Finally
            Try : xFs1.Close() : Catch : End Try
            Try : xFs2.Close() : Catch : End Try
            Try : xFs3.Close() : Catch : End Try
        End Try
LOZA:
        Return xE1
    End Function
    ''' <summary>
    ''' Lists candidate key files matching "*" &amp; xExt in the root of each ready drive of the
    ''' type chosen by xModeA, or in the folder Main.SotPas returns for xSave1 in mode 4. Errors are
    ''' swallowed; files found so far are returned.
    ''' </summary>
    Public Function DriveCheck() As System.Collections.ArrayList

        Dim zx As New ArrayList
        Try
            Dim xDs() As DriveInfo = GetDrives()

            Dim xLine As String = GetFileNameWithoutExtension(xSave2)
            Dim xTpe As DriveType
            Dim xLV As Integer
            Dim xFlag As Boolean
            Dim xGg() As String
            ' Mode 4 leaves through Exit Try before the drive loop; unknown modes clear xFlag so
            ' the loop adds nothing.
            Select Case xModeA
                Case 1 : xTpe = System.IO.DriveType.CDRom : xFlag = True
                Case 2 : xTpe = System.IO.DriveType.Removable : xFlag = True
                Case 3 : xTpe = System.IO.DriveType.Network : xFlag = True
                Case 4 : xGg = GetFiles(Main.SotPas(xSave1), "*" & xExt)
                    If xGg.Length Then
                        For xLV = 0 To xGg.Length - 1
                            zx.Add(xGg(xLV))
                        Next
                    End If
                    Exit Try : '対象外
                Case Else : xFlag = False
            End Select

            Dim sDs As DriveInfo
            For Each sDs In xDs
                If sDs.DriveType = xTpe Then
                    If xFlag AndAlso sDs.IsReady Then
                        xGg = GetFiles(sDs.Name, "*" & xExt)
                        If xGg.Length Then
                            For xLV = 0 To xGg.Length - 1
                                zx.Add(xGg(xLV))
                            Next
                        End If
                    End If
                End If
            Next
        Catch
        End Try
        Return zx
    End Function
    ''' <summary>
    ''' Draws Random(xKey).Next(0, xBs) repeatedly, keeping each value the first time it appears,
    ''' until Spb holds all of 0 to xBs-1. The same key and size give the same order: for xBs = 3,
    ''' draws 2, 2, 0, 1 give Spb = {2, 0, 1}.
    ''' </summary>
    Private Sub xSufSt(ByVal xKey As Long, Optional ByVal xBs As Integer = 100)

        Dim xRan As New System.Random(xKey)
        Dim xIc As Long
        Dim xRg() As Boolean
        ReDim Spb(xBs - 1), xRg(xBs - 1)
        Dim xRr As Long
        Do
            xRr = xRan.Next(0, xBs)
            xRr = IIf(xRr < 0, 0, xRr) : xRr = IIf(xRr > xBs, xBs, xRr)
            If (xRg(xRr) = False) Then
                xRg(xRr) = True
                Spb(xIc) = xRr : xIc += 1
            End If
        Loop Until xIc = xBs
    End Sub
    ''' <summary>
    ''' In each full 100-byte block, input byte i goes to offset Spb(i) of the same block; the tail
    ''' of Length Mod 100 bytes uses a permutation of that size. For 250 bytes, two blocks use the
    ''' 100-entry permutation, then Spb is rebuilt with 50 entries for bytes 200-249.
    ''' </summary>
    Private Sub xSuffleB(ByVal xKey As Long, ByVal xBt() As Byte, ByRef xRef() As Byte)
        ReDim xRef(xBt.Length - 1)
        Dim xIc As Integer
        Dim xCm As Integer : Dim xNm As Integer
        xCm = Int(xBt.Length / 100) : xNm = xBt.Length Mod 100   '部分コピーの数
        Dim xLV As Integer
        If xCm Then
            ' Rebuilt only when the length differs, so a same-sized permutation from another key
            ' would be reused; hence callers empty Spb first.
            If (Spb.Length <> 100) Then xSufSt(xKey, 100)
            For xIc = 0 To xCm - 1
                For xLV = 0 To 99
                    xRef(xIc * 100 + Spb(xLV)) = xBt(xIc * 100 + xLV)
                Next
            Next
        End If
        If xNm Then
            ' After a tail Spb has the tail's size, so the next call with full blocks rebuilds the
            ' 100-entry permutation.
            If (Spb.Length <> xNm) Then xSufSt(xKey, xNm)
            For xLV = 0 To xNm - 1
                xRef(xCm * 100 + Spb(xLV)) = xBt(xCm * 100 + xLV)
            Next
        End If
    End Sub
End Class
