''' <summary>Issue 3: a new slip.</summary>
Public Class NewSlipTests
    <Fact>
    Public Sub F12_RegistersSlipAndOffersNextNumber()
        Dim frm As frmYD0431 = fncStart(0)
        frm.txtBiko.Text = "出張"
        ' The date is typed as eight digits without slashes.
        subEnter(frm.txtSDate, "20261215")
        ' Each line takes four Enters: account, quantity, amount and one more. Quantity is skipped
        ' on the first line and is stored as 1, so the lines are 1 × 1,200 and 3 × 500, giving a
        ' count of 1 + 3 = 4 and a total of 1,200 + 1,500 = 2,700.
        subCells(frm.mrsMEISAI, "11", Nothing, "1200", Nothing, "12", "3", "500", Nothing)
        Assert.Equal("4", frm.lblTkosu.Text)
        Assert.Equal("2,700", frm.lblTUkei.Text)
        subAnswer(fncButton(DialogResult.Yes))
        subKey(frm, Keys.F12)
        ' The memo is stored only on the first line of slip 1.
        Assert.Equal({"1,1,11,1.00,1200.00,1200.00,出張", "1,2,12,3.00,500.00,1500.00,"}, fncLines())
        Assert.Equal("2", frm.txtDenp.Text)
        ' After registering, the sheet is emptied and the next number, 2, is offered.
        Assert.Equal(0, frm.mrsMEISAI.MaxMRows)
        frm.Close()
    End Sub

    <Fact>
    Public Sub TickedLine_IsNeitherCountedNorStored()
        Dim frm As frmYD0431 = fncStart(0)
        subEnter(frm.txtSDate, "20261215")
        subCells(frm.mrsMEISAI, "11", Nothing, "1200", Nothing, "12", "3", "500", Nothing)
        subClick(frm.mrsMEISAI, 0, "chkDelete")
        Assert.Equal("3", frm.lblTkosu.Text)
        Assert.Equal("1,500", frm.lblTUkei.Text)
        subAnswer(fncButton(DialogResult.Yes))
        subKey(frm, Keys.F12)
        Assert.Equal({"1,1,12,3.00,500.00,1500.00,"}, fncLines())
        frm.Close()
    End Sub

    <Theory>
    <InlineData("*", "データが完全に入力されていません。 処理を中止します。")>
    <InlineData("date", "処理日の入力がありません")>
    <InlineData("no tenpo", "部署番号の入力がありません")>
    <InlineData("tenpo", "部署番号の登録がありません")>
    <InlineData("tanto", "担当者番号の登録がありません")>
    <InlineData("kamoku", "この科目コードは登録されていません。")>
    <InlineData("exists", "既にこの伝票はあります。 処理を中止します。")>
    Public Sub Refusal_GivesMessageAndStoresNothing(ByVal strCase As String, ByVal strMsg As String)
        Dim frm As frmYD0431 = fncStart(0)
        Select Case strCase
            Case "tenpo"
                frm.txtOutTenpo.Text = "999"
            Case "tanto"
                frm.txtTanto.Text = "9999"
            Case "exists"
                ' Slip 1 is stored after the form opened on an empty table, so the number it
                ' offers already exists.
                subSlip(1)
        End Select
        ' A single OK is queued, so each case must bring exactly one message. In the tenpo, tanto
        ' and exists cases it comes on the date's Enter, because nothing follows that step.
        subAnswer(fncButton(DialogResult.OK))
        subEnter(frm.txtSDate, "20261215")
        Select Case strCase
            Case "*"
                subKey(frm, Keys.F12)
            Case "date", "no tenpo"
                subCells(frm.mrsMEISAI, "11", Nothing, "100", Nothing)
                ' One line is entered first, so that F12 checks the emptied field rather than the
                ' lines.
                CType(If(strCase = "no tenpo", frm.txtOutTenpo, frm.txtSDate), TextBox).Text = ""
                subKey(frm, Keys.F12)
            Case "kamoku"
                subCells(frm.mrsMEISAI, "99")
                ' An unknown account keeps the cursor on the account cell.
                Assert.Equal("KAMOKU", frm.mrsMEISAI.ActiveCellKey)
        End Select
        Assert.Equal({strMsg}, lstMsg)
        ' Nothing is stored, except the two lines of the slip stored before the refusal.
        Assert.Equal(If(strCase = "exists", 2, 0), fncLines().Length)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Calendar_PickFillsDateAndCloseLeavesIt()
        Dim frm As frmYD0431 = fncStart(0)
        ' The queued action answers the calendar that Home on the date opens: it selects cell (4,
        ' 3) of grdDay and presses Enter, which gives 2026/12/24.
        subAnswer(Sub(f)
                      Dim grd As DataGridView = CType(f.Controls.Find("grdDay", True)(0), DataGridView)
                      grd.CurrentCell = grd(4, 3)
                      fncCall(f, "ProcessCmdKey", New Message, Keys.Enter)
                  End Sub)
        frm.txtSDate.Text = "2026/12/15"
        frm.txtSDate.Focus()
        subKey(frm.txtSDate, Keys.Home)
        Assert.Equal("2026/12/24", frm.txtSDate.Text)
        ' Escape closes the calendar and leaves the date as it was.
        subAnswer(Sub(f) fncCall(f, "ProcessCmdKey", New Message, Keys.Escape))
        subKey(frm.txtSDate, Keys.Home)
        Assert.Equal("2026/12/24", frm.txtSDate.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub HomeOnAccount_ListPickFillsCell()
        Dim frm As frmYD0431 = fncStart(0)
        subEnter(frm.txtSDate, "20261215")
        subAnswer(fncPick("CD", 13))
        subKey(frm.mrsMEISAI, Keys.Home)
        Assert.Equal({"科目一覧"}, lstMsg)
        Assert.Equal("KOSU", frm.mrsMEISAI.ActiveCellKey)
        Assert.Equal(13D, frm.mrsMEISAI(0, "KAMOKU").Value)
        ' Picking code 13 fills both the account and its name, and the cursor moves on to
        ' quantity.
        Assert.Equal("消耗品費", frm.mrsMEISAI(0, "KAMOKU_NM").Value)
        frm.Close()
    End Sub

    <Fact>
    Public Sub F3_ClearsLines()
        Dim frm As frmYD0431 = fncStart(0)
        subEnter(frm.txtSDate, "20261215")
        subCells(frm.mrsMEISAI, "11", Nothing, "1200", Nothing)
        subKey(frm, Keys.F3)
        Assert.Equal(0, frm.mrsMEISAI.MaxMRows)
        ' F3 empties the lines and zeroes the total, enables the department field again and keeps
        ' number 1.
        Assert.Equal("0", frm.lblTUkei.Text)
        Assert.True(frm.txtOutTenpo.Enabled)
        Assert.Equal("1", frm.txtDenp.Text)
        frm.Close()
    End Sub
End Class
