''' <summary>Issue 5: the settings dialog of the key fields.</summary>
Public Class SettingsTests
    <Fact>
    Public Sub Settings_RegisterWritesDefinitionAndCancelLeavesIt()
        Dim frm As frmYD0431 = fncStart(0)
        ' The queued action edits row 2 of grd項目 in columns 0 and 6, then registers. The form
        ' shows the new label and text at once.
        subAnswer(Sub(f)
                      Dim grd As DataGridView = CType(f.Controls.Find("grd項目", True)(0), DataGridView)
                      grd(0, 2).Value = "摘  要 :"
                      grd(6, 2).Value = "出張"
                      CType(f.Controls.Find("btn登録", True)(0), Button).PerformClick()
                  End Sub)
        ' The settings dialog is opened through the form's key handler with 17.
        fncCall(frm, "CntFP_cntFkey_Down", 17)
        Dim strFile As String = IO.File.ReadAllText(strIniPath & "YD0431_経費入力.xml")
        Assert.Contains("<Xml備考>摘  要 :,0005,0001,0002,0001,00001,      出張,備考を入力して下さい。,</Xml備考>", strFile)
        Assert.Equal("摘  要 :", frm.lblBiko.Text)
        Assert.Equal("出張", frm.txtBiko.Text)
        ' Cancel leaves the file exactly as the register step wrote it.
        subAnswer(Sub(f) f.CancelButton.PerformClick())
        fncCall(frm, "CntFP_cntFkey_Down", 17)
        Assert.Equal(strFile, IO.File.ReadAllText(strIniPath & "YD0431_経費入力.xml"))
        frm.Close()
    End Sub
End Class
