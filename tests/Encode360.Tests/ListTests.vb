Imports Encode360

''' <summary>
''' These tests cover each way that files enter the queue (file dialog, folder dialog, drag and
''' drop) and each way that they leave it.
''' </summary>
Public Class ListTests
    Private Shared Function Queued(ByVal form As form_Encode360) As String()
        ' The queued file names come back in list order, without their folders.
        Return form.listView.Items.Cast(Of ListViewItem).Select(Function(item) Path.GetFileName(item.Text)).ToArray()
    End Function

    ''' <summary>A folder with two videos, a script, a text file and a subfolder holding another video.</summary>
    Private Shared Function Folder() As String
        ' CreateDirectory returns the inner folder, so its Parent is "folder". The files are empty
        ' because only their names are ever looked at, and each call rewrites them.
        Dim files As String = Directory.CreateDirectory(Path.Combine(Work, "folder", "inner")).Parent.FullName
        For Each name As String In {"a.avi", "B.MKV", "c.avs", "d.txt", "inner/e.avi"}
            File.WriteAllText(Path.Combine(files, name), "")
        Next
        Return files
    End Function

    <Fact>
    Public Sub AddFilesOffersTheSupportedFormatsAndQueuesOnlyKnownExtensions()
        Dim files As String = Folder()
        OnUi(Sub()
                 Dim form As form_Encode360 = ShowMainForm()
                 form.openFileDialog.InitialDirectory = files
                 Dim offered As String() = Nothing
                 OnDialog = Sub()
                                ' The harness runs this while the file dialog is modal. It reads
                                ' the names in Mono's file list and sorts them ordinally, which
                                ' puts upper case first: "B.MKV" before "a.avi".
                                offered = CType(DialogControl(form.openFileDialog, "mwfFileView"), ListView).Items.Cast(Of ListViewItem).Select(Function(item) item.Text).OrderBy(Function(name) name, StringComparer.Ordinal).ToArray()
                                ' Three quoted paths are typed into the name box and Open is
                                ' clicked. The text file is picked too, even though the filter
                                ' hides it.
                                Press(form.openFileDialog, "fileNameComboBox", "openSaveButton", """" & Path.Combine(files, "a.avi") & """ """ & Path.Combine(files, "d.txt") & """ """ & Path.Combine(files, "B.MKV") & """")
                            End Sub
                 form.toolStripMenuItem_AddFile.PerformClick()
                 Assert.Equal("Supported Video Files|*.XVID;*.xvid;*.VOB;*.vob;*.MPEG;*.mpeg;*.MPG;*.mpg;*.MP4;*.mp4;*.MKV;*.mkv;*.M2V;*.m2v;*.DIVX;*.divx;*.AVS;*.avs;*.AVI;*.avi;|All Files|*.*", form.openFileDialog.Filter)
                 ' The folder and the videos are offered whatever the case of their names; the text file is not.
                 Assert.Equal({"B.MKV", "a.avi", "c.avs", "inner"}, offered)
                 ' The picked text file is still left out, so the extension check also applies to
                 ' what the dialog returns.
                 Assert.Equal({"a.avi", "B.MKV"}, Queued(form))
             End Sub)
    End Sub

    <Fact>
    Public Sub AddFolderQueuesItsTopLevelFilesWithKnownExtensions()
        Dim files As String = Folder()
        OnUi(Sub()
                 Dim form As form_Encode360 = ShowMainForm()
                 form.folderBrowserDialog.SelectedPath = files
                 ' The folder browser is the last open form, and clicking its OK accepts the
                 ' preset SelectedPath.
                 OnDialog = Sub() Application.OpenForms.Cast(Of Form).Last().Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                 form.toolStripButton_AddFolder.PerformClick()
                 ' Neither inner/e.avi nor d.txt is queued: only top-level files with known
                 ' extensions are.
                 Assert.Equal({"B.MKV", "a.avi", "c.avs"}, Queued(form).OrderBy(Function(name) name, StringComparer.Ordinal))
             End Sub)
    End Sub

    <Fact>
    Public Sub DroppedFilesWithKnownExtensionsAreQueued()
        Dim files As String = Folder()
        OnUi(Sub()
                 Dim form As form_Encode360 = ShowMainForm()
                 Dim data As New DataObject(DataFormats.FileDrop, {Path.Combine(files, "d.txt"), Path.Combine(files, "c.avs")})
                 ' Copy is the only effect allowed, and the drag starts with None, so the Copy
                 ' seen after DragEnter comes from the form.
                 Dim drop As New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
                 Raise(form, "OnDragEnter", drop)
                 Assert.Equal(DragDropEffects.Copy, drop.Effect)
                 ' The same arguments are dropped, and the text file is rejected while the script
                 ' is queued.
                 Raise(form, "OnDragDrop", drop)
                 Assert.Equal({"c.avs"}, Queued(form))
             End Sub)
    End Sub

    <Fact>
    Public Sub RemoveSelectedAndRemoveAllEmptyTheListWhoseMenuThenStaysShut()
        Dim files As String = Folder()
        OnUi(Sub()
                 Dim form As form_Encode360 = ShowMainForm()
                 ' a.avi is listed twice, so after three removals of item 0 by toolbar, menu and
                 ' context menu, only the second a.avi should remain.
                 Dim names As String() = {"a.avi", "B.MKV", "c.avs", "a.avi"}.Select(Function(name) Path.Combine(files, name)).ToArray()
                 form.listView.Items.AddRange(names.Select(Function(name) New ListViewItem(name)).ToArray())
                 form.listView.Items(0).Selected = True
                 form.toolStripButton_RemoveSelected.PerformClick()
                 form.listView.Items(0).Selected = True
                 form.toolStripMenuItem_RemoveSelected.PerformClick()
                 form.contextMenuStrip.Show(form.listView, 5, 5)
                 Assert.True(form.contextMenuStrip.Visible)
                 form.listView.Items(0).Selected = True
                 form.contextStripMenuItem_RemoveSelected.PerformClick()
                 Assert.Equal({"a.avi"}, Queued(form))
                 form.toolStripMenuItem_RemoveAll.PerformClick()
                 Assert.Empty(Queued(form))
                 form.contextMenuStrip.Close()
                 ' With the list empty, the context menu will not open again.
                 form.contextMenuStrip.Show(form.listView, 5, 5)
                 Assert.False(form.contextMenuStrip.Visible)
             End Sub)
    End Sub
End Class
