''' <summary>
''' The settings of the five key fields gudt項目Data(2～6). 登録 stores them back and closes
''' with DialogResult Yes; 中止 closes with No and changes nothing.
''' </summary>
Public Class frmYD0431_設定
    Inherits Form

    ''' <summary>
    ''' Row r of this grid holds gudt項目Data(r + KeyCtrl.店舗), so the five rows are indices 2 to 6.
    ''' Both loops below rely on that offset.
    ''' </summary>
    Private ReadOnly grd項目 As New DataGridView
    Private WithEvents btn登録 As New Button

    Public Sub New()
        subSetDialog(Me, "YD0431 画面設定")
        ClientSize = New Size(1000, 240)
        With grd項目
            .Name = "grd項目"
            .Bounds = New Rectangle(8, 8, 984, 180)
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .RowHeadersWidth = 90
            ' The column order is shared with the Rows.Add call below and with cells(0) to
            ' cells(8) in btn登録_Click. Reordering one without the others stores values in the
            ' wrong fields.
            For Each strCol As String In {"項目名", "レベル", "初期化", "順番", "TabStop", "Focus", "初期値", "ガイド", "メモ2"}
                .Columns.Add(strCol, strCol)
            Next strCol
            .Columns(7).Width = 300
            ' KeyCtrl runs from 2 to 6, which gives five rows. For example, 処理日付 (5) goes to row 5
            ' - 2 = 3. Elements 0 and 1 of gudt項目Data are not shown here.
            For intI As Integer = KeyCtrl.店舗 To KeyCtrl.伝票番号
                With gudt項目Data(intI)
                    grd項目.Rows.Add(.strName, .intLevel, .intInit, .intIndex, .intTabStop, .intFocus, .strNewSet, .strMemo1, .strMemo2)
                End With
                .Rows(intI - KeyCtrl.店舗).HeaderCell.Value = [Enum].GetName(GetType(KeyCtrl), intI)
            Next intI
        End With
        With btn登録
            .Name = "btn登録"
            .Text = "登録"
            .Bounds = New Rectangle(792, 198, 96, 32)
        End With
        ' Escape triggers btn中止 through CancelButton, and its DialogResult of No closes the modal
        ' form. btn登録 has no DialogResult, so only its handler closes the form.
        Dim btn中止 As New Button With {.Text = "中止", .Bounds = New Rectangle(896, 198, 96, 32), .DialogResult = DialogResult.No}
        CancelButton = btn中止
        Controls.AddRange(New Control() {grd項目, btn登録, btn中止})
    End Sub

    Private Sub btn登録_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn登録.Click
        ' EndEdit pushes the text of a cell still being typed into its Value. Without it, the last
        ' edit would be lost by the reads below.
        grd項目.EndEdit()
        For intI As Integer = KeyCtrl.店舗 To KeyCtrl.伝票番号
            Dim cells As DataGridViewCellCollection = grd項目.Rows(intI - KeyCtrl.店舗).Cells
            With gudt項目Data(intI)
                .strName = Convert.ToString(cells(0).Value)
                ' Empty or non-numeric cells become 0 through fncCheck_CInt, with no message to
                ' the user.
                .intLevel = fncCheck_CInt(cells(1).Value)
                .intInit = fncCheck_CInt(cells(2).Value)
                .intIndex = fncCheck_CInt(cells(3).Value)
                .intTabStop = fncCheck_CInt(cells(4).Value)
                .intFocus = fncCheck_CInt(cells(5).Value)
                .strNewSet = Convert.ToString(cells(6).Value)
                .strMemo1 = Convert.ToString(cells(7).Value)
                .strMemo2 = Convert.ToString(cells(8).Value)
            End With
        Next intI
        ' Setting DialogResult closes the modal form and returns Yes from ShowDialog.
        DialogResult = DialogResult.Yes
    End Sub
End Class
