''' <summary>
''' The main window, shown as Main.main shows it, over a folder of launchers.
''' </summary>
Public Class FmMainTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each fact, so every test gets its own FmMain and fresh
    ''' folders, and the constructor and Dispose reset the shared Main fields around it.
    ''' </summary>
    Private ReadOnly Fm As New FmMain
    Private ReadOnly Folder As String = NewDir()
    Private ReadOnly Keys As String = NewDir()

    ''' <summary>
    ''' Main's fields are shared by all tests. PinCd is cleared, Sfm points at this form, and VwFm
    ''' gets three empty slots; QuickViewerReEncryptsTheEditedFile later reads the one slot that is
    ''' filled.
    ''' </summary>
    Public Sub New()
        Main.PinCd = ""
        Main.Sfm = Fm
        ReDim Main.VwFm(2)
    End Sub

    ''' <summary>
    ''' xFol is set before Show because the tests read the list right after Show; DoEvents lets the
    ''' queued window messages run first.
    ''' </summary>
    Private Sub Show()
        Fm.xFol = Folder
        Fm.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Single throws unless exactly one row has that text, so each test names its files apart.
    ''' Launcher rows are matched without their extension ("open"), while unknown files keep theirs
    ''' ("plain.txt").
    ''' </summary>
    Private Function Row(name As String) As ListViewItem
        Return Fm.ListView1.Items.Cast(Of ListViewItem).Single(Function(x) x.Text = name)
    End Function

    <Fact>
    Public Sub ListShowsEachKindOfFile()
        ' Four files cover the row states: a split with its key present, one whose key is deleted,
        ' a secret split whose key is deleted, and a plain file that is no split at all.
        Split(Data(NewDir(), "open.txt", 2000), Folder, Keys)
        File.Delete(Split(Data(NewDir(), "nokey.txt", 2001), Folder, NewDir()).xFileB)
        File.Delete(Split(Data(NewDir(), "hidden.txt", 2002), Folder, NewDir(), secret:=True).xFileB)
        Data(Folder, "plain.txt", 2003)
        Show()

        Assert.Equal(Folder, Fm.Label1.Text)
        Dim xOpen As ListViewItem = Row("open")
        ' The first three columns hold the name without extension, the embedded file name and the
        ' status; column 8 shows the 2000 bytes given to Data.
        Assert.Equal({"open", "open.txt", "展開可能"}, xOpen.SubItems.Cast(Of ListViewItem.ListViewSubItem).Take(3).Select(Function(x) x.Text))
        Assert.Equal("場所指定<" & Keys & ">", xOpen.SubItems(4).Text)
        Assert.Equal("可能", xOpen.SubItems(7).Text)
        Assert.Equal("2000 Byte", xOpen.SubItems(8).Text)
        Assert.Equal("展開できません（キーファイルなし）", Row("nokey").SubItems(2).Text)
        Assert.Equal("シークレット", Row("hidden").SubItems(6).Text)
        ' For the secret row the key location column shows dashes, although a key folder was
        ' passed to Split.
        Assert.Equal("-----", Row("hidden").SubItems(4).Text)
        Assert.Equal("処理できないファイル・又はパスワードロックされています。", Row("plain.txt").SubItems(2).Text)
    End Sub

    <Fact>
    Public Sub DroppedFolderIsListedUnlessARowIsOpen()
        Show()
        Dim xOther As String = NewDir()
        Data(xOther, "x.txt", 10)
        ' Raise calls the protected handler directly, so the drop runs without a real drag.
        Dialogs.Raise(Fm.ListView1, "OnDragDrop", Dialogs.Drop(xOther))
        Assert.Equal(xOther, Fm.Label1.Text)

        ' Setting a row's status text to the in-progress value by hand marks it as open; the
        ' second drop, onto the label, is then refused with one error and the listed folder stays
        ' xOther.
        Row("x.txt").SubItems(2).Text = "展開中"
        Using xDlg As New Dialogs
            Dialogs.Raise(Fm.Label1, "OnDragDrop", Dialogs.Drop(Folder))
            Assert.Equal({"エラー:展開中のファイルがあります。"}, xDlg.Seen)
        End Using
        Assert.Equal(xOther, Fm.Label1.Text)
    End Sub

    <Fact>
    Public Sub ColumnClickSortsByThatColumn()
        ' The files are written out of order, so one click on column 0 must sort them ascending by
        ' name.
        For Each xName In {"f.txt", "b.txt", "e.txt", "a.txt", "d.txt", "c.txt"}
            Data(Folder, xName, 10)
        Next
        Show()
        Dialogs.Raise(Fm.ListView1, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal({"a.txt", "b.txt", "c.txt", "d.txt", "e.txt", "f.txt"}, Fm.ListView1.Items.Cast(Of ListViewItem).Select(Function(x) x.Text))
    End Sub

    <Fact>
    Public Sub QuickViewerReEncryptsTheEditedFile()
        Dim xSp As SplitClashA = SplitEditor(Folder, Keys)
        Show()
        Row("edit").Selected = True
        Fm.ファイルを開くToolStripMenuItem.PerformClick()
        Assert.Equal("展開可能", Row("edit").SubItems(2).Text)
        ' The viewer's log comes from the only filled VwFm slot; it must report a hash match and
        ' end with the two closing lines, and the row's status returns to openable.
        Dim xLog As String = String.Join("|", Main.VwFm.Single(Function(x) x IsNot Nothing).ListBox1.Items.Cast(Of String))
        Assert.Contains("|ハッシュ一致|", xLog)
        Assert.EndsWith("破壊成功|終了します", xLog)
        AssertEdited(xSp)
    End Sub

    <Fact>
    Public Sub DecryptAndSaveWritesTheEmbeddedFile()
        ' Two launchers are used: report with its key in Keys, and lost whose key is deleted.
        ' Saving writes the embedded file beside the launcher under its original name.
        Dim xSrc As String = Data(NewDir(), "report.pdf", 4000)
        Split(xSrc, Folder, Keys)
        File.Delete(Split(Data(NewDir(), "lost.pdf", 4001), Folder, NewDir()).xFileB)
        Show()

        Row("report").Selected = True
        Using xDlg As New Dialogs(AddressOf Dialogs.Accept)
            Fm.復号して保存ToolStripMenuItem.PerformClick()
            Assert.Equal("SplitClash:復号完了", xDlg.Seen.Last)
        End Using
        Assert.Equal(File.ReadAllBytes(xSrc), File.ReadAllBytes(Path.Combine(Folder, "report.pdf")))

        ' Only the row whose key is gone is selected; the single message expected is the missing
        ' key error.
        Row("report").Selected = False
        Row("lost").Selected = True
        Using xDlg As New Dialogs
            Fm.復号して保存ToolStripMenuItem.PerformClick()
            Assert.Equal({"エラー:キーファイルが無いので復号できません。"}, xDlg.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub PasswordListsAgainWithIt()
        ' Before a password is entered, a password split lists with the same status as a plain
        ' file.
        Split(Data(NewDir(), "locked.txt", 2000), Folder, Keys, "pass1234")
        Show()
        Assert.Equal("処理できないファイル・又はパスワードロックされています。", Row("locked").SubItems(2).Text)

        ' This callback fills in and confirms the PassInput dialog that xPsB opens. Afterwards
        ' PinCd holds the password, xPsB stays checked, the list is enabled and the row lists as
        ' openable.
        Dim xType As Action(Of Form) = Sub(f)
                                            CType(f, PassInput).TextBox1.Text = "pass1234"
                                            CType(f, PassInput).Button1.PerformClick()
                                        End Sub
        Using xDlg As New Dialogs(xType)
            Fm.xPsB.PerformClick()
        End Using
        Assert.Equal("pass1234", Main.PinCd)
        Assert.True(Fm.xPsB.Checked)
        Assert.True(Fm.ListView1.Enabled)
        Assert.Equal("展開可能", Row("locked").SubItems(2).Text)
    End Sub

    <Fact>
    Public Sub OpenTempFolderSaysWhenThereIsNone()
        ' With Main.Svf removed, the menu item only reports that there are no temporary files.
        If Directory.Exists(Main.Svf) Then Directory.Delete(Main.Svf, True)
        Show()
        Using xDlg As New Dialogs
            Fm.一時ファイル保存フォルダを開くToolStripMenuItem.PerformClick()
            Assert.Equal({"SplitClash:一時ファイルはありません"}, xDlg.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingSavesTheFolderUnlessARowIsOpen()
        Data(Folder, "x.txt", 10)
        Show()
        ' While a row is marked in progress, Close shows one error and the form stays visible.
        Row("x.txt").SubItems(2).Text = "展開中"
        Using xDlg As New Dialogs
            Fm.Close()
            Assert.Equal("エラー", xDlg.Seen.Single.Split(":"c)(0))
        End Using
        Assert.True(Fm.Visible)

        ' Once the row is back to the idle status, Close goes through and saves the folder that
        ' Main.xLoadData reads back.
        Row("x.txt").SubItems(2).Text = "-----"
        Fm.Close()
        Assert.Equal(Folder, Main.xLoadData())
    End Sub

    ''' <summary>
    ''' Clears the shared fields the constructor set, so the next test starts without this form or a
    ''' PIN.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Main.Sfm = Nothing
        Main.PinCd = ""
        Fm.Dispose()
    End Sub
End Class
