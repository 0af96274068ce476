Imports AutoWall.AutoWallSet

''' <summary>
''' 그리드 제품 등록: one row per grid type with its six product names, saved into the
''' GridProducts of Setting.ini. The other options in the file keep their stored values.
''' </summary>
Public Class frmGridProduct

    ''' <summary>
    ''' Both Read_OptionData and Button1_Click use this path, and Button1_Click writes back to it,
    ''' so the grid table round-trips through the same file in My Documents.
    ''' </summary>
    Private ReadOnly SettingFile As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Brivevel\AutoWall\Setting.ini"

    Public Sub New()
        InitializeComponent()
        Read_OptionData()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The whole option file is loaded first so that Bricks and anything else it holds are
        ' written back unchanged; only GridProducts is rebuilt from the sheet.
        Dim pSeting As AutoWallOption = AutoWallOption.LoadFromFile(SettingFile)

        ' Clearing before the refill means a row deleted from the sheet also leaves the file, and
        ' the stored order follows the sheet's row order.
        pSeting.GridProducts.Clear()
        Dim sheet As FarPoint.Win.Spread.SheetView = spGrid.Sheets(0)
        For i As Integer = 0 To sheet.RowCount - 1
            ' The first row without a grid type ends the list.
            If sheet.GetText(i, 0) = "" Then Exit For
            Dim item As New GridProduct
            item.GridType = sheet.GetText(i, 0)
            item.name1 = sheet.GetText(i, 1)
            item.name2 = sheet.GetText(i, 2)
            item.name3 = sheet.GetText(i, 3)
            item.name4 = sheet.GetText(i, 4)
            item.name5 = sheet.GetText(i, 5)
            item.name6 = sheet.GetText(i, 6)
            pSeting.GridProducts.Add(item)
        Next
        pSeting.SaveToFile(SettingFile)
    End Sub

    ''' <summary>
    ''' Closing with OK does not save; the list reaches Setting.ini only through Button1_Click.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Read_OptionData()
        ' Any failure, such as a missing or malformed Setting.ini, is swallowed and leaves the
        ' sheet filled as far as it got, so the form still opens.
        Try
            Dim sheet As FarPoint.Win.Spread.SheetView = spGrid.Sheets(0)
            Dim i As Integer = 0
            ' Stored presets fill rows from 0 in file order, with columns 0 to 6 matching what
            ' Button1_Click reads back.
            For Each item As GridProduct In AutoWallOption.LoadFromFile(SettingFile).GridProducts
                sheet.SetText(i, 0, item.GridType)
                sheet.SetText(i, 1, item.name1)
                sheet.SetText(i, 2, item.name2)
                sheet.SetText(i, 3, item.name3)
                sheet.SetText(i, 4, item.name4)
                sheet.SetText(i, 5, item.name5)
                sheet.SetText(i, 6, item.name6)
                i += 1
            Next
        Catch ex As Exception

        End Try
    End Sub
End Class
