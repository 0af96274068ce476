' Edits the brick sizes kept in the AutoWall settings file through a grid. At construction,
' Read_OptionData copies each stored brick into one grid row, with type, width, height, length and
' name in columns 0 to 4. Button1 rebuilds the brick list from the grid and saves the settings,
' while Button2 only closes with an OK result.
Imports AutoWall.AutoWallSet

Public Class frmBlock

    Public Sub New()
        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        Read_OptionData()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The file is reloaded rather than rebuilt, so settings other than the bricks are written
        ' back unchanged.
        Dim pSeting As AutoWallOption = AutoWallSet.AutoWallOption.LoadFromFile(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Brivevel\AutoWall\Setting.ini")

        pSeting.Bricks.Clear()
        Dim i As Integer
        For i = 0 To spBlock.Sheets(0).RowCount - 1
            ' The first row with an empty width cell ends the list, so filled rows below it are
            ' not saved.
            If spBlock.Sheets(0).GetText(i, 1) = "" Then
                Exit For
            End If
            Dim block As New AutoWallSet.BrickSize
            block.Type = spBlock.Sheets(0).GetValue(i, 0)
            block.Width = spBlock.Sheets(0).GetText(i, 1)
            block.Height = spBlock.Sheets(0).GetText(i, 2)
            block.Length = spBlock.Sheets(0).GetText(i, 3)
            block.Name = spBlock.Sheets(0).GetText(i, 4)
            pSeting.Bricks.Add(block)
        Next
        pSeting.SaveToFile(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Brivevel\AutoWall\Setting.ini")
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Read_OptionData()
        ' Any failure while loading or filling leaves the grid as far as it got, without a
        ' message.
        Try
            Dim pSetting As New AutoWallSet.AutoWallOption
            pSetting = AutoWallSet.AutoWallOption.LoadFromFile(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Brivevel\AutoWall\Setting.ini")
            Dim pBlocks(4) As String

            '블럭정보
            Dim i As Integer = 0
            For Each item As BrickSize In pSetting.Bricks
                spBlock.Sheets(0).SetValue(i, 0, item.Type)
                spBlock.Sheets(0).SetValue(i, 1, item.Width)
                spBlock.Sheets(0).SetValue(i, 2, item.Height)
                spBlock.Sheets(0).SetValue(i, 3, item.Length)
                spBlock.Sheets(0).SetValue(i, 4, item.Name)
                i += 1
            Next
        Catch ex As Exception

        End Try
    End Sub
End Class
