' Splits a source file into two encrypted outputs, one under SaveDirA and one under SaveDirB.
' ClsSplit checks the paths and calls MakeRnd to create four keys. Each output then gets a
' two-byte seed, a masked and shuffled header block, half of a 1000-byte metadata block, and half
' of the body. Even-indexed bytes go to file A, masked by the KeyB2 stream, and odd-indexed bytes
' go to file B, masked by the KeyA2 stream, while each header carries its own side's keys.
' xSuffleA and xSufSt share the cached permutation Spb, which callers clear before a key change.
Imports System.Security.Cryptography
Public Class SplitClashA
    'フィールド ----------------------------------------------------
    '元ファイル、保存ファイルA、保存ファイルB
    Public xMoto, xSave1, xSave2 As String
    '作成時のテキスト、更新時のテキスト
    Public xModeA As Integer
    ''' <summary>
    ''' ClsSplit overwrites xModeB and xModeC with the source's creation and last-write times as
    ''' text and stores them in the metadata block; xModeA goes into header A as a number.
    ''' </summary>
    Public xModeB, xModeC As String
    '読み取るプロパティ
    Public xReadOnly As Boolean
    ''' <summary>
    ''' Written into header A as "1" when True and "0" otherwise.
    ''' </summary>
    Public Seacret As Boolean
    Public xFiSize As String
    '拡張子
    Public xExt As String
    'ハッシュ値
    Public xHs As String
    'ユーザー定義
    Public Huk As Integer
    '保存ディレクトリ A B 
    Public SaveDirA As String
    ''' <summary>
    ''' Both folders must already exist; otherwise ClsSplit returns a message before creating
    ''' anything.
    ''' </summary>
    Public SaveDirB As String
    'A B ファイル名
    Public xFileA As String
    ''' <summary>
    ''' Set by ClsSplit: xFileA is the source name without extension under SaveDirA, and xFileB is
    ''' that name with xExt under SaveDirB.
    ''' </summary>
    Public xFileB As String
    'A側のキー B側のキー
    Private KeyA1, KeyA2, KeyB1, KeyB2 As Long
    '暗号強化のために入れ替え
    Private Spb(-1) As Long
    'キャンセルフラグ
    Public Cfg As Boolean
    ''' <summary>
    ''' When Ang is not blank, its MD5 hash gives the header seeds and a repeating XOR key, and file
    ''' A starts with two zero bytes instead of a random seed.
    ''' </summary>
    Public Ang As String
    Public San As Integer
    '関数-------------------------------------------------------------------
    Public Function ClsSplit() As String
        'ファイル名
        Dim w_Fi As String = System.IO.Path.GetFileNameWithoutExtension(Me.xMoto)
        ' These checks run before the Try, so returning here leaves no files for the Finally block
        ' to remove.
        If Not System.IO.Directory.Exists(Me.SaveDirA) Then
            Return "フォルダ [ " & Me.SaveDirA & " ] が存在しません。"
        End If
        If Not System.IO.Directory.Exists(Me.SaveDirB) Then
            Return "フォルダ [ " & Me.SaveDirB & " ] が存在しません。"
        End If
        Me.xFileA = System.IO.Path.Combine(Me.SaveDirA, w_Fi)
        Dim w_FBn As String = System.IO.Path.Combine(Me.SaveDirB, w_Fi)
        ' An empty xExt asks for a random extension, and the chosen value is stored back into xExt
        ' so it is recorded in header A.
        If Me.xExt = "" Then
            'ランダム拡張子
            Do
                'キャンセルされたら中止
                Application.DoEvents()
                If Me.Cfg = True Then Return "キャンセルされました"
                ' Each attempt takes the extension of a fresh random file name and retries while a
                ' file B of that name exists; DoEvents lets Cfg be set between attempts.
                Me.xExt = System.IO.Path.GetRandomFileName
                Me.xExt = System.IO.Path.GetExtension(Me.xExt)
                Me.xFileB = System.IO.Path.ChangeExtension(w_FBn, Me.xExt)
                If Not System.IO.File.Exists(Me.xFileB) Then Exit Do
            Loop
        Else
            Me.xFileB = System.IO.Path.ChangeExtension(w_FBn, Me.xExt)
            If System.IO.File.Exists(Me.xFileB) Then Return "拡張子" & Me.xExt & "は使えません。"
        End If
        If Not System.IO.File.Exists(Me.xMoto) Then Return System.IO.Path.GetFileName(Me.xMoto) & "が見つかりません。"
        ' Both outputs are also opened with CreateNew below, so an existing target makes the open
        ' throw rather than be replaced.
        If System.IO.File.Exists(Me.xFileA) Then Return System.IO.Path.GetFileName(Me.xFileA) & "は既に存在します。"
        '転送
        Me.xHs = ClashComm.xMd5Hash(Me.xMoto)
        Dim w_Fnf As New System.IO.FileInfo(Me.xMoto)
        Me.xModeB = w_Fnf.CreationTime.ToString
        Me.xModeC = w_Fnf.LastWriteTime.ToString
        Me.xFiSize = w_Fnf.Length.ToString
        Dim w_Fr, w_Fs, w_Fb As System.IO.FileStream
        Try
            '元ファイル
            w_Fr = New System.IO.FileStream(Me.xMoto, System.IO.FileMode.Open, IO.FileAccess.Read)
            '保存ファイルA
            w_Fs = New System.IO.FileStream(Me.xFileA, System.IO.FileMode.CreateNew, IO.FileAccess.Write)
            '保存ファイルB
            w_Fb = New System.IO.FileStream(Me.xFileB, System.IO.FileMode.CreateNew, IO.FileAccess.Write)
            ' MakeRnd must run before the header text is built, because the four keys are written
            ' into the headers.
            MakeRnd()
            Dim w_Btm(1) As Byte
            Dim w_sByte(-1) As Byte
            Dim w_Rnd As New System.Random(System.Environment.TickCount)
            Dim w_sRndA, w_sRndB As Integer
            ' With Ang, both seeds are the first two hash bytes and the prefix is 00 00; without
            ' it, bytes are drawn until both are nonzero, so a zero prefix occurs only in the Ang
            ' case.
            If Trim(Me.Ang) <> "" Then
                Dim mdp As New MD5CryptoServiceProvider
                w_sByte = Enc.GetBytes(Me.Ang)
                w_sByte = mdp.ComputeHash(w_sByte)
                If w_sByte.Length < 2 Then
                    ReDim Preserve w_sByte(1)
                    w_sByte(0) = 99
                    w_sByte(1) = 99
                End If
                w_sRndA = w_sByte(0)
                w_sRndB = w_sByte(1)
                w_Btm(0) = 0
                w_Btm(1) = 0
            Else
                'キーの上位に00があると暗号化を適用しない
                Do
                    w_Rnd.NextBytes(w_Btm)
                Loop Until w_Btm(0) <> 0 AndAlso w_Btm(1) <> 0
                w_sRndA = w_Btm(0)
                w_sRndB = w_Btm(1)
            End If
            w_Fs.Write(w_Btm, 0, w_Btm.Length)
            Dim w_xPara As String
            Dim w_A, w_B, w_C As Long
            'バッファ作成
            w_xPara = "<MbSplitA>" & Chr(13) & ZetPas(Me.xSave1, Me.San) & Chr(13) & _
            Me.xModeA.ToString & Chr(13) & _
            Me.xExt & Chr(13) & _
            Me.xHs & Chr(13) & _
            Me.KeyA1.ToString & Chr(13) & _
            Me.KeyA2.ToString & Chr(13) & _
            IIf(Me.Seacret, "1", "0") & Chr(13)
            w_Btm = Enc.GetBytes(w_xPara)
            'ランダムデータバッファ1
            w_B = ClashComm.H_SizeA
            ' The header text overwrites the start of H_SizeA random bytes from the tick-seeded
            ' generator, so the tail is noise rather than zeros.
            Dim w_Sb(w_B - 1) As Byte
            w_Rnd.NextBytes(w_Sb)
            'キー1
            w_Rnd = New System.Random(w_sRndA)
            'ランダムデータバッファ2
            Dim w_Sa(w_B - 1) As Byte
            ' Random(w_sRndA) is deterministic, so the same seed reproduces the mask w_Sa, which
            ' is XORed over the whole buffer including padding.
            w_Rnd.NextBytes(w_Sa)
            For w_A = 0 To w_Btm.Length - 1
                w_Sb(w_A) = w_Btm(w_A)
            Next
            'データバッファとキー1で暗号化
            For w_A = 0 To w_Sb.Length - 1
                w_Sb(w_A) = w_Sb(w_A) Xor w_Sa(w_A)
            Next
            '拡張名1で暗号化
            If Trim(Me.Ang) <> "" Then
                w_B = 0
                For w_A = 0 To w_Sb.Length - 1
                    ' The index into w_sByte wraps at Me.Ang.Length, so a three-character Ang uses
                    ' hash bytes 0, 1, 2, 0, 1, 2 and so on.
                    w_Sb(w_A) = w_Sb(w_A) Xor w_sByte(CType(w_B, Int32))
                    w_B = w_B + 1
                    w_B = w_B Mod Me.Ang.Length
                Next
            End If

            ' xSuffleA reuses Spb whenever its length already fits, whatever the key, so clearing
            ' it forces a permutation built from w_sRndB.
            ReDim Me.Spb(-1)
            '暗号化
            xSuffleA(w_sRndB, w_Sb, w_Btm)
            'ファイルサイズ
            Dim bt As Byte = ClashComm.xBx(w_Btm)
            ' One byte from ClashComm.xBx of the shuffled block is written ahead of the block.
            w_Fs.WriteByte(bt)
            w_Fs.Write(w_Btm, 0, w_Btm.Length)

            'Bパート
            'キー
            ReDim w_Btm(1)
            ' File B's two seed bytes come from a new tick-seeded generator, may be zero, and are
            ' always written unmasked.
            w_Rnd = New System.Random(System.Environment.TickCount)
            w_Rnd.NextBytes(w_Btm)
            w_Fb.Write(w_Btm, 0, w_Btm.Length)
            Dim w_bRndA As Integer = w_Btm(0)
            Dim w_bRndB As Integer = w_Btm(1)
            ' Header B holds the hash, KeyB1 and KeyB2, and is padded, masked, XORed with Ang and
            ' shuffled like header A, using w_bRndA and w_bRndB.
            w_xPara = "<MbSplitB>" & Chr(13) & _
                Me.xHs & Chr(13) & _
                Me.KeyB1.ToString & Chr(13) & _
                Me.KeyB2.ToString & Chr(13)
            w_Btm = Enc.GetBytes(w_xPara)
            'ランダムデータバッファ1
            w_B = ClashComm.H_SizeB
            ReDim w_Sb(w_B - 1)
            w_Rnd.NextBytes(w_Sb)
            'キー1
            w_Rnd = New System.Random(w_bRndA)
            'ランダムデータバッファ2
            ReDim w_Sa(w_B - 1)
            w_Rnd.NextBytes(w_Sa)
            For w_A = 0 To w_Btm.Length - 1
                w_Sb(w_A) = w_Btm(w_A)
            Next

            'データバッファとキー1で暗号化
            For w_A = 0 To w_Sb.Length - 1
                w_Sb(w_A) = w_Sb(w_A) Xor w_Sa(w_A)
            Next
            If Trim(Me.Ang) <> "" Then
                w_B = 0
                For w_A = 0 To w_Sb.Length - 1
                    w_Sb(w_A) = w_Sb(w_A) Xor w_sByte(CType(w_B, Int32))
                    w_B = w_B + 1
                    w_B = w_B Mod Me.Ang.Length
                Next
            End If

            ReDim Me.Spb(-1)
            '暗号化
            xSuffleA(w_bRndB, w_Sb, w_Btm)
            'ファイルサイズ
            Dim bt2 As Byte = ClashComm.xBx(w_Btm)
            w_Fb.WriteByte(bt2)
            w_Fb.Write(w_Btm, 0, w_Btm.Length)

            w_xPara = System.IO.Path.GetFileName(Me.xMoto) & Chr(13) & _
                Me.xModeB.ToString & Chr(13) & _
                Me.xModeC.ToString & Chr(13) & _
                Me.xFiSize & Chr(13) & _
                Me.Huk.ToString & Chr(13)
            w_Btm = Enc.GetBytes(w_xPara)
            'ランダムデータバッファ1
            w_B = 1000
            Dim w_Sc(w_B - 1) As Byte
            ' This padding comes from w_Rnd, still the Random(w_bRndA) generator after it produced
            ' w_Sa.
            w_Rnd.NextBytes(w_Sc)
            For w_A = 0 To w_Btm.Length - 1
                w_Sc(w_A) = w_Btm(w_A)
            Next
            '暗号化A
            ReDim Me.Spb(-1)
            xSuffleA(Me.KeyA1 + Me.KeyB1, w_Sc, w_Btm)
            w_Btm = w_Sc

            'ファイルを半分にする
            w_A = CType(Int(w_Btm.Length / 2), Integer) '処理半分
            ReDim w_Sb(w_A - 1)
            ReDim w_Sa(w_A - 1)
            Dim w_Sd(w_A - 1) As Byte
            Dim w_Se(w_A - 1) As Byte
            Dim w_Rna, w_Rnb As Random
            w_Rna = New System.Random(CInt(Me.KeyA2))
            w_Rnb = New System.Random(CInt(Me.KeyB2))
            'ランダムデータバッファを生成
            w_Rna.NextBytes(w_Sd)
            w_Rnb.NextBytes(w_Se)
            ' An even byte k goes to w_Sb(k/2), masked by the KeyB2 stream, and an odd one to
            ' w_Sa, masked by the KeyA2 stream; byte 7 becomes w_Sa(3) XOR w_Sd(3). So each half
            ' needs the key held in the other file's header.
            For w_A = 0 To w_Btm.Length - 1
                w_B = CType(Int(w_A / 2), Integer)
                If w_A Mod 2 = 0 Then
                    'キー2Bで暗号化
                    w_Sb(w_B) = w_Btm(w_A) Xor w_Se(w_B)
                Else
                    'キー2Aで暗号化
                    w_Sa(w_B) = w_Btm(w_A) Xor w_Sd(w_B)
                End If
            Next
            bt = ClashComm.xBx(w_Sb)
            w_Fs.WriteByte(bt)
            bt2 = ClashComm.xBx(w_Sa)
            w_Fb.WriteByte(bt2)
            'データ
            w_Fs.Write(w_Sb, 0, w_Sb.Length)
            w_Fb.Write(w_Sa, 0, w_Sa.Length)

            'Cパート　本文
            'ヘッダー情報部分を除いた実データの暗号化
            w_Rna = New System.Random(CInt(Me.KeyA2))
            w_Rnb = New System.Random(CInt(Me.KeyB2))
            Do
                Application.DoEvents()
                If Me.Cfg = True Then Return "キャンセルされました"
                ' Each pass reads at most BufferSize bytes; a cancel return here still runs
                ' Finally, which deletes both partial outputs.
                w_A = w_Fr.Length - w_Fr.Position
                w_A = IIf(w_A > BufferSize, BufferSize, w_A)
                ReDim w_Sc(w_A - 1)
                w_A = w_Fr.Read(w_Sc, 0, w_Sc.Length)
                ' For n bytes read, file B gets floor(n/2) odd-position bytes and file A the rest;
                ' with n = 5, positions 0, 2, 4 go to w_Btm and 1, 3 go to w_Sb. The generators
                ' are not reset, so the masks continue across chunks.
                w_B = CType(Int(w_A / 2), Integer)
                w_C = w_A - w_B
                ReDim w_Btm(w_C - 1)
                ReDim w_Se(w_C - 1)
                ReDim w_Sb(w_B - 1)
                ReDim w_Sd(w_B - 1)
                w_Rna.NextBytes(w_Sd)
                w_Rnb.NextBytes(w_Se)
                ' The bound w_A - 1 is evaluated once on entry, before w_A becomes the counter, so
                ' the loop covers exactly the bytes read.
                For w_A = 0 To w_A - 1
                    w_B = CType(Int(w_A / 2), Integer)
                    If w_A Mod 2 = 0 Then
                        'キー2Bで暗号化
                        w_Btm(w_B) = w_Sc(w_A) Xor w_Se(w_B)
                    Else
                        'キー2Aで暗号化
                        w_Sb(w_B) = w_Sc(w_A) Xor w_Sd(w_B)
                    End If
                Next
                ReDim Me.Spb(-1)
                '入れ替え
                xSuffleA(Me.KeyA1 + Me.KeyB1, w_Btm, w_Btm)
                xSuffleA(Me.KeyA1 + Me.KeyB1, w_Sb, w_Sb)
                w_Fs.Write(w_Btm, 0, w_Btm.Length)
                w_Fb.Write(w_Sb, 0, w_Sb.Length)
            Loop Until w_Fr.Position >= w_Fr.Length
            'クローズ
            Try : w_Fr.Close() : Catch ex As Exception : End Try
            Try : w_Fs.Close() : Catch ex As Exception : End Try
            Try : w_Fb.Close() : Catch ex As Exception : End Try
            If Me.xReadOnly Then
                Dim fa As New System.IO.FileInfo(Me.xFileA)
                fa.IsReadOnly = True
                fa = New System.IO.FileInfo(Me.xFileB)
                fa.IsReadOnly = True
            End If
            ' An empty source goes through the loop once, writes empty halves and still returns
            ' "+OK".
            Return "+OK"
        Catch ex As Exception
            ' Any exception inside the Try is logged and reported as "例外エラー", and then Finally
            ' removes the outputs.
            DrowLog("暗号化中のエラー" & vbCrLf & ex.ToString)
            Return "例外エラー"
        Finally
            'クローズ
            Try : w_Fr.Close() : Catch ex As Exception : End Try
            Try : w_Fs.Close() : Catch ex As Exception : End Try
            Try : w_Fb.Close() : Catch ex As Exception : End Try
            'キャンセル・エラー時は作成した分割ファイルを消去
            If ClsSplit <> "+OK" Then
                If w_Fs IsNot Nothing Then Main.xKill(Me.xFileA)
                If w_Fb IsNot Nothing Then Main.xKill(Me.xFileB)
            End If
        End Try
    End Function
    ''' <summary>
    ''' kn becomes 10000 and km becomes 999999999. Each key takes its own 8 of the 32 random bytes
    ''' as kn + (value mod (km - kn)), giving 10000 to 999999998. The Catch path draws from the same
    ''' range with System.Random.
    ''' </summary>
    Private Sub MakeRnd()
        Dim s As String = "1"
        For wa As Integer = 1 To 4
            s = s & "0"
        Next
        Dim kn As Long = CType(Val(s), Long)
        s = ""
        'キーA1+B1がInt32に収まる上限
        For wa As Integer = 1 To 9
            s = s & "9"
        Next
        Dim km As Long = CType(Val(s), Long)
        Dim wr As Random
        Dim wb(31) As Byte
        Try
            '暗号論的乱数で4つのキーを生成
            Call New RNGCryptoServiceProvider().GetBytes(wb)
            Me.KeyA1 = kn + CLng(BitConverter.ToUInt64(wb, 0) Mod CULng(km - kn))
            Me.KeyA2 = kn + CLng(BitConverter.ToUInt64(wb, 8) Mod CULng(km - kn))
            Me.KeyB1 = kn + CLng(BitConverter.ToUInt64(wb, 16) Mod CULng(km - kn))
            Me.KeyB2 = kn + CLng(BitConverter.ToUInt64(wb, 24) Mod CULng(km - kn))

        Catch ex As Exception
            wr = New System.Random(CInt(Int(System.Environment.TickCount / 2) + Now.Second))
            Me.KeyA1 = wr.Next(CType(kn, Integer), CType(km, Integer))
            Me.KeyA2 = wr.Next(CType(kn, Integer), CType(km, Integer))
            Me.KeyB1 = wr.Next(CType(kn, Integer), CType(km, Integer))
            Me.KeyB2 = wr.Next(CType(kn, Integer), CType(km, Integer))
        End Try

    End Sub
    ''' <summary>
    ''' Fills Spb with a permutation of 0 to xBs-1 by drawing Random(CInt(xKey)).Next(0, xBs) and
    ''' keeping only unseen values, so the same key and size give the same order; for xBs = 3, draws
    ''' 2, 2, 0, 1 give {2, 0, 1}.
    ''' </summary>
    Private Sub xSufSt(ByVal xKey As Long, Optional ByVal xBs As Integer = 100)
        Dim w_A, w_B As Long
        Dim w_Bo(xBs - 1) As Boolean
        Dim rnd As New System.Random(CInt(xKey))
        ReDim Me.Spb(xBs - 1)
Ruka:
        w_B = rnd.Next(0, xBs)
        w_B = IIf(w_B < 0, 0, w_B)
        w_B = IIf(w_B > xBs, xBs, w_B)
        If w_Bo(w_B) = False Then
            w_Bo(w_B) = True
            Me.Spb(CType(w_A, Integer)) = w_B
            w_A = w_A + 1
        End If
        If w_A <> xBs Then GoTo Ruka
    End Sub
    ''' <summary>
    ''' Writes xBt into a new xRef in blocks of 100, taking byte j of each block from position
    ''' Spb(j) of that block; a 250-byte input uses a 100-entry order for bytes 0 to 199 and a
    ''' 50-entry order for the last 50, which Spb then keeps.
    ''' </summary>
    Private Sub xSuffleA(ByVal xKey As Long, ByVal xBt() As Byte, ByRef xRef() As Byte)
        'ランダム化した文字を作る（暗号化）
        ReDim xRef(xBt.Length - 1)
        Dim i, w_B As Integer
        w_B = CType(Int(xBt.Length / 100), Integer)
        Dim Beki As Integer = xBt.Length Mod 100
        If w_B <> 0 Then
            ' Spb is rebuilt only when its length differs from the block size; the key is not
            ' compared.
            If Me.Spb.Length <> 100 Then xSufSt(xKey, 100)
            For i = 0 To w_B - 1
                For j As Integer = 0 To 99
                    xRef(i * 100 + j) = xBt(CType((i * 100 + Me.Spb(j)), Integer))
                Next
            Next
        End If
        If Beki <> 0 Then
            If Me.Spb.Length <> Beki Then xSufSt(xKey, Beki)
            For j As Integer = 0 To Beki - 1
                xRef(w_B * 100 + j) = xBt(CType(w_B * 100 + Me.Spb(j), Integer))
            Next
        End If
    End Sub

End Class
