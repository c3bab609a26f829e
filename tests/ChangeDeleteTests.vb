''' <summary>Issue 4: change, delete and slip search.</summary>
Public Class ChangeDeleteTests
    <Fact>
    Public Sub Change_StoresChangedAddedAndTickedLines()
        ' The stored slip 5 is dated 2026/12/15 and holds account 11 at 1 × 1,000 and account 12
        ' at 2 × 300, so slip 5 is the number that F7 and the date below can load.
        Dim frm As frmYD0431 = fncStart(5)
        subKey(frm, Keys.F7)
        frm.txtSDate.Text = "2026/12/15"
        subEnter(frm.txtDenp, "5")
        ' The sheet has three rows for the two stored lines, and the total is their line amounts:
        ' 1,000 + 600 = 1,600.
        Assert.Equal(3, frm.mrsMEISAI.MaxMRows)
        Assert.Equal("メモ", frm.txtBiko.Text)
        Assert.Equal("1,600", frm.lblTUkei.Text)
        Assert.False(frm.txtDenp.Enabled)
        subCells(frm.mrsMEISAI, Nothing, "2", Nothing)
        subClick(frm.mrsMEISAI, 1, "chkDelete")
        subClick(frm.mrsMEISAI, 2, "KAMOKU")
        ' The quantity is passed over and stays at 1, so the new line is 1 × 300. The ticked
        ' line's 600 drops out of the total: 2,000 + 300 = 2,300.
        subCells(frm.mrsMEISAI, "13", Nothing, "300", Nothing)
        Assert.Equal("2,300", frm.lblTUkei.Text)
        subAnswer(fncButton(DialogResult.Yes))
        subKey(frm, Keys.F12)
        Assert.Equal({"5,1,11,2.00,1000.00,2000.00,メモ", "5,2,13,1.00,300.00,300.00,"}, fncLines())
        frm.Close()
    End Sub

    <Fact>
    Public Sub Delete_SlipPickedFromList()
        Dim frm As frmYD0431 = fncStart(5)
        subSlip(6)
        subKey(frm, Keys.F8)
        ' The pick is queued before F11, so it answers the slip list that F11 opens by choosing
        ' the row where 伝票番号 is 5.
        subAnswer(fncPick("伝票番号", 5))
        subKey(frm, Keys.F11)
        Assert.Equal("2026/12/15", frm.txtSDate.Text)
        Assert.Equal("5", frm.txtDenp.Text)
        Assert.Equal(3, frm.mrsMEISAI.MaxMRows)
        subAnswer(fncButton(DialogResult.Yes))
        subKey(frm, Keys.F12)
        ' Only slip 5 is removed, and both lines of slip 6 stay.
        Assert.Equal({"6,1,11,1.00,1000.00,1000.00,メモ", "6,2,12,2.00,300.00,600.00,"}, fncLines())
        frm.Close()
    End Sub

    <Fact>
    Public Sub F7_WithPasswordSetting_WrongKeepsNewRightOpensChange()
        Dim frm As frmYD0431 = fncStart(0, "Xml担当者=1002", "Xml伝票変更Pass=1")
        ' Each F7 opens one password dialog. With 1111 the mode stays 新規, and with 1234 it becomes
        ' 変更, so two dialog titles are recorded.
        subAnswer(fncPassword("1111"))
        subKey(frm, Keys.F7)
        Assert.Equal(処理Mode.新規, genmMode)
        subAnswer(fncPassword("1234"))
        subKey(frm, Keys.F7)
        Assert.Equal(処理Mode.変更, genmMode)
        Assert.Equal({"パスワード入力", "パスワード入力"}, lstMsg)
        frm.Close()
    End Sub

    <Fact>
    Public Sub UnknownSlipNumber_IsRefused()
        Dim frm As frmYD0431 = fncStart(5)
        subKey(frm, Keys.F7)
        frm.txtSDate.Text = "2026/12/15"
        ' The OK closes the refusal message, and no rows are loaded.
        subAnswer(fncButton(DialogResult.OK))
        subEnter(frm.txtDenp, "99")
        Assert.Equal({"この移動伝票はありません。" & vbCrLf & "処理を中止します"}, lstMsg)
        Assert.Equal(0, frm.mrsMEISAI.MaxMRows)
        frm.Close()
    End Sub

    <Fact>
    Public Sub EmptySlipNumber_IsAskedFor()
        Dim frm As frmYD0431 = fncStart(5)
        subKey(frm, Keys.F7)
        frm.txtSDate.Text = "2026/12/15"
        subAnswer(fncButton(DialogResult.OK))
        subEnter(frm.txtDenp, "")
        Assert.Equal({"伝票番号の入力がありません"}, lstMsg)
        Assert.Equal(0, frm.mrsMEISAI.MaxMRows)
        ' An empty number brings a message but does not close the form.
        Assert.False(frm.IsDisposed)
        frm.Close()
    End Sub
End Class
