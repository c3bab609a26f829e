''' <summary>Issue 2: start, sign-in of the staff member and end.</summary>
Public Class StartTests
    <Fact>
    Public Sub Start_SignsInConfiguredStaffAndOffersNextNumber()
        ' Slip 5 is stored, so the number offered is 6.
        Dim frm As frmYD0431 = fncStart(5)
        Assert.Equal("1001", frm.CntHP.mcntHP_NAME(8))
        Assert.Equal("山田 太郎", frm.CntHP.mcntHP_NAME(9))
        Assert.Equal("総務部", frm.lblOutTenpoNM.Text)
        Assert.Equal("山田 太郎", frm.lblTantoNM.Text)
        Assert.Equal("6", frm.txtDenp.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub UnknownStaff_ListPickWithPasswordWrongThenRight()
        ' The answers are queued before the start, because the start itself opens them in this
        ' order: list, wrong password, error message, list again, right password.
        subAnswer(fncPick("CD", 1002), fncPassword("1111"), fncButton(DialogResult.OK),
                  fncPick("CD", 1002), fncPassword("1234"))
        Dim frm As frmYD0431 = fncStart(0, "Xml担当者=9999")
        Assert.Equal({"担当者一覧", "パスワード入力", "パスワードが違います。担当者入力できません", "担当者一覧", "パスワード入力"}, lstMsg)
        Assert.Equal("1002", frm.CntHP.mcntHP_NAME(8))
        Assert.Equal("佐藤 花子", frm.CntHP.mcntHP_NAME(9))
        Assert.Equal("1002", frm.txtTanto.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub ShiftF1_ChangesSignedInStaff()
        Dim frm As frmYD0431 = fncStart(0)
        subAnswer(fncPick("CD", 1002), fncPassword("1234"))
        subKey(frm, Keys.ShiftKey)
        ' The staff member after the change reads as "01002", and the level becomes 3.
        subKey(frm, Keys.F1 Or Keys.Shift)
        Assert.Equal("01002", frm.CntHP.mcntHP_NAME(8))
        Assert.Equal(1002, glngIni担当者)
        Assert.Equal(3, gintIni担当Level)
        frm.Close()
    End Sub

    <Fact>
    Public Sub F1_ClosesAndWritesStaffBack()
        Dim frm As frmYD0431 = fncStart(0, "Xml担当Level=0")
        subKey(frm, Keys.F1)
        ' The form closes through its message loop, so the test waits until it is disposed.
        subPump(Function() frm.IsDisposed)
        Assert.True(frm.IsDisposed)
        Dim xdoc As XDocument = XDocument.Load(strIniPath & "共通設定.xml")
        Assert.Equal("1001", xdoc.Root.Element("Xml担当者").Value)
        ' The level was set to 0 in the file before the start, and 5 is written back on close.
        Assert.Equal("5", xdoc.Root.Element("Xml担当Level").Value)
    End Sub
End Class
