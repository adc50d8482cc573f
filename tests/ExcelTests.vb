' The file list written to Excel on the desktop, by ファイルへ出力 and at the end of the full
' scan, read back.
Imports ClosedXML.Excel

Public Class ExcelTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this deletion runs before every test and
    ''' removes files that an earlier test left in the share folder.
    ''' </summary>
    Public Sub New()
        Desk.Remove("/localhost/t7docs")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Every open form is closed before the folder is deleted, so no form still lists those
        ' files when they go.
        Desk.CloseAll()
        Desk.Remove("/localhost/t7docs")
    End Sub

    <Fact>
    Public Sub ExportWritesTheListAndOffersToOpenIt()
        ' a.txt is 40 days old and 3 * 1024 * 1024 bytes, so the sheet shows 3.0 MB and marks it
        ' as old; b.log and c.TXT take MakeFile's defaults of 0 days and 10 bytes.
        Desk.MakeFile("/localhost/t7docs/a.txt", 40, 3 * 1024 * 1024)
        Desk.MakeFile("/localhost/t7docs/b.log")
        Desk.MakeFile("/localhost/t7docs/c.TXT")
        Dim objForm As frmFileCheck = Desk.StartOn("localhost")
        Desk.ListFiles(objForm, "t7docs")
        ' A listed server whose name begins the files' server name.
        objForm.txtServer.Text = "local"
        objForm.cmdAdd.PerformClick()
        Dim strFile As String = IO.Path.Combine(Desk.DeskTop, "ShareFiles.xlsx")
        ' The old workbook is deleted first, so the read below sees only the file written by this
        ' run.
        IO.File.Delete(strFile)

        ' The prompt is answered No, so the workbook is not opened and only the prompt's text is
        ' checked.
        Desk.Run(Sub() objForm.cmdFilePut.PerformClick(), DialogResult.No)
        Assert.Equal({"出力Excelを開くきます."}, Desk.Messages)

        Using objBook As New XLWorkbook(strFile)
            Dim objSheet As IXLWorksheet = objBook.Worksheet("ファイルリスト")
            Assert.Equal({"サーバー名", "共有名", "ファイル名", "拡張子", "指定" & vbLf & "拡張子", "ファイル" & vbLf & "サイズ(MB)", "過去F", "更新日", "作成日", "アクセス日"},
                         objSheet.Row(1).Cells(1, 10).Select(Function(c) c.GetText()))
            ' Rows are found by their full path in column 3, so the order of rows in the sheet
            ' does not matter.
            Dim objOld As IXLRow = objSheet.RowsUsed().First(Function(r) r.Cell(3).GetText() = "\\localhost\t7docs\a.txt")
            Assert.Equal({"localhost", "t7docs", "txt", "○", "*"}, {1, 2, 4, 5, 7}.Select(Function(c) objOld.Cell(c).GetText()))
            Assert.Equal(3.0, objOld.Cell(6).GetDouble())
            ' The expected value is a date with no time of day, so the cell holds only the date of
            ' the file's last write.
            Assert.Equal(Today.AddDays(-40), objOld.Cell(8).GetDateTime())
            Assert.Equal(XLColor.FromArgb(178, 178, 178), objOld.Cell(8).Style.Fill.BackgroundColor)
            Dim objNew As IXLRow = objSheet.RowsUsed().First(Function(r) r.Cell(3).GetText() = "\\localhost\t7docs\b.log")
            Assert.Equal({"log", "-", ""}, {4, 5, 7}.Select(Function(c) objNew.Cell(c).GetText()))
            Assert.Equal(XLColor.FromArgb(178, 178, 178), objNew.Cell(4).Style.Fill.BackgroundColor)
            ' c.TXT is marked even though txtExtend is the lowercase "txt", so the extension match
            ' ignores case.
            Assert.Equal("○", objSheet.RowsUsed().First(Function(r) r.Cell(3).GetText() = "\\localhost\t7docs\c.TXT").Cell(5).GetText())
            Assert.Equal(1, objSheet.SheetView.SplitRow)
        End Using
    End Sub

    <Fact>
    Public Sub FullScanWritesItsWorkbookWithoutADialog()
        Desk.MakeFile("/localhost/t7docs/a.txt")
        Dim objForm As frmFileCheck = Desk.StartOn("localhost")
        Dim strFile As String = IO.Path.Combine(Desk.DeskTop, "ShareFilesAll.xlsx")
        IO.File.Delete(strFile)

        Desk.Scan(objForm, objForm.rdoAll)
        ' A scan in 全件 mode writes ShareFilesAll.xlsx without showing any message box.
        Assert.Empty(Desk.Messages)
        Using objBook As New XLWorkbook(strFile)
            Assert.Contains("\\localhost\t7docs\a.txt", objBook.Worksheet("ファイルリスト").Column(3).CellsUsed().Select(Function(c) c.GetText()))
        End Using
    End Sub

End Class
