''' <summary>
''' Checks the licence handling through A.B, PxMain.lEmail and the Licence and Win_Deactivate forms.
''' The first two tests each use a fresh folder from NewFolder and look at a missing file and at a
''' file that holds no key. The third writes into the shared Bradetix folder under common
''' application data and deletes that whole folder in Finally, so later tests start with no licence
''' files there.
''' </summary>
Public Class LicenceTests

    Private ReadOnly bradetix As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Bradetix")

    <Fact>
    Public Sub LicenceCheck_WithoutAFile_IsNoLicence()
        Dim file As String = Path.Combine(NewFolder(), "rnm.data")
        ' With no file at the path, the expected result is -1 and lEmail must stay empty.
        Assert.Equal(-1, New A().B(file, ""))
        Assert.Equal("", PxMain.lEmail)
    End Sub

    <Fact>
    Public Sub LicenceCheck_RefusesAndRemovesAFileThatIsNoKey()
        Dim file As String = Path.Combine(NewFolder(), "rnm.data")
        ' The text has the pipe-separated layout of a licence line but is not a key, so the test
        ' expects -1 and the file deleted.
        IO.File.WriteAllText(file, "this is not a licence|B|X|12345|67890|someone@example.com|1")
        Assert.Equal(-1, New A().B(file, ""))
        Assert.False(IO.File.Exists(file))
    End Sub

    <Fact>
    Public Sub Deactivation_ListsTheLicenceFiles_AndDeactivatesByEmail()
        UI.OpenMain()
        Dim folder As String = Path.Combine(bradetix, "RenderNodeManager")
        Directory.CreateDirectory(folder)
        ' Only rnm.data should be listed, as Render Node Manager with status Ok, although its
        ' content is not a key. rnmx.data checks that other .data names in the folder are left
        ' out.
        IO.File.WriteAllText(Path.Combine(folder, "rnm.data"), "dummy, not a key")
        IO.File.WriteAllText(Path.Combine(folder, "rnmx.data"), "not listed")
        Dim listed As String() = Nothing, codes As String = Nothing
        Try
            Answering(DialogResult.Yes, Sub(f)
                                            If TypeOf f Is Licence Then
                                                CType(f, Licence).bn_Deactivate.PerformClick()
                                                f.Close()
                                                Return
                                            End If
                                            Dim w = CType(f, Win_Deactivate)
                                            listed = w.lv_licenses.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "=" & i.SubItems(1).Text).ToArray
                                            ' The deactivate button is pressed twice, with
                                            ' deactivTxt read in between. The assertions then
                                            ' expect the DEACTIVATE ALL prompt among the dialogs,
                                            ' answered Yes, and rnm.data removed.
                                            w.bn_mDeactivate.PerformClick()
                                            codes = w.deactivTxt
                                            w.bn_mDeactivate.PerformClick()
                                            f.Close()
                                        End Sub, Sub()
                                                     Dim dialog As New Licence
                                                     dialog.ShowDialog()
                                                 End Sub)
            Assert.Equal({"Render Node Manager=Ok"}, listed)
            Assert.Contains(UI.Dialogs, Function(d) d.Contains("DEACTIVATE ALL Bradetix licenses"))
            Assert.False(IO.File.Exists(Path.Combine(folder, "rnm.data")))
        Finally
            If Directory.Exists(bradetix) Then Directory.Delete(bradetix, True)
        End Try
    End Sub

End Class
