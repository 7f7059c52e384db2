Imports QuavaVio

''' <summary>
''' The question a drawing load asks for a missing linked image (CsImage): a new file is taken only
''' when it exists, and "skip all" stops the question for the rest of the load.
''' </summary>
Public Class BrokenImageReferenceTests

    <Fact>
    Public Sub UseFile_TakesAnExistingFile()
        Dim path As String = IO.Path.GetTempFileName()
        Using frm As New CsBrokenImageReference
            frm.LastImagePath = "missing/picture.png"
            frm.Show()
            frm.txtImagePath.Text = path
            frm.btnYes.PerformClick()
            Assert.Equal(DialogResult.Yes, frm.DialogResult)
            Assert.Equal(path, frm.ImagePath)
        End Using
        IO.File.Delete(path)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub Skip_SetsSkipAllOnlyWhenChecked(skipAll As Boolean)
        modDocumentSaveAndLoad.skipBrokenImageReferences = False
        Using frm As New CsBrokenImageReference
            frm.LastImagePath = "missing/picture.png"
            frm.Show()
            frm.chkSkipAll.Checked = skipAll
            frm.btnNo.PerformClick()
            Assert.Equal(DialogResult.No, frm.DialogResult)
        End Using
        Assert.Equal(skipAll, modDocumentSaveAndLoad.skipBrokenImageReferences)
        modDocumentSaveAndLoad.skipBrokenImageReferences = False
    End Sub

End Class
