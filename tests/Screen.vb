<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the screen as Sub Main does, with fresh settings files and an empty slip table, and
''' answers its dialogs in turn: each answer is given to the next modal form that opens.
''' </summary>
Module Screen
    Public ReadOnly lstMsg As New List(Of String)
    Public ReadOnly strIniPath As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI") & "/"
    Private ReadOnly mqueAnswer As New Queue(Of Action(Of Form))
    Private ReadOnly strSrcPath As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src", "INI") & "/"
    Private mtmrAnswer As Timer
    Private mdatModal As Date
    Private mfrmSeen As Form

    ''' <summary>
    ''' strSet: "Xml担当者=1002" and the like for the shared settings file. With intSlip above 0
    ''' that slip is stored first (subSlip).
    ''' </summary>
    Public Function fncStart(ByVal intSlip As Integer, ParamArray strSet() As String) As frmYD0431
        For Each strFile As String In {"共通設定.xml", "YD0431_経費入力.xml"}
            ' The shipped files: a run before this one may have left the copies changed.
            IO.File.Copy(strSrcPath & strFile, strIniPath & strFile, True)
        Next strFile
        Dim xdoc As XDocument = XDocument.Load(strIniPath & "共通設定.xml")
        For Each strItem As String In strSet
            xdoc.Root.Element(Split(strItem, "=")(0)).Value = Split(strItem, "=")(1)
        Next strItem
        xdoc.Save(strIniPath & "共通設定.xml")
        fncSQL("DELETE FROM IDOTZ")
        If intSlip > 0 Then subSlip(intSlip)

        gobjCommDB = Nothing
        lstMsg.Clear()
        ' Made again for each start, on the thread that runs this test.
        mtmrAnswer?.Dispose()
        mtmrAnswer = New Timer With {.Interval = 50, .Enabled = True}
        AddHandler mtmrAnswer.Tick, AddressOf tmrAnswer_Tick
        Dim frm As New frmYD0431
        frm.Show()
        subPump(Function() frm.pnlKey.Enabled)
        Return frm
    End Function

    ''' <summary>Stores a slip of 2026/12/15, department 101: account 11 1 × 1,000 and account 12 2 × 300.</summary>
    Public Sub subSlip(ByVal intDENP As Integer)
        fncSQL("INSERT INTO IDOTZ VALUES (1, 20261215, 101, 51, " & intDENP & ", 1, 1, 101, 20261215, 11, 1, 1000, 1000, 1001, 'メモ', 1, 1001, 'YD0431')," &
               " (1, 20261215, 101, 51, " & intDENP & ", 1, 2, 101, 20261215, 12, 2, 300, 600, 1001, '', 1, 1001, 'YD0431')")
    End Sub

    ''' <summary>The stored lines as "slip,line,account,quantity,amount,line amount,memo".</summary>
    Public Function fncLines() As String()
        Return fncSQL("SELECT DENP, GYO, FRKUBN, KOSU, UKIN, UKEI, MEMO FROM IDOTZ ORDER BY DENP, GYO").Rows.Cast(Of DataRow).
            Select(Function(r) String.Join(",", r.ItemArray)).ToArray()
    End Function

    Public Function fncSQL(ByVal strSQL As String) As DataTable
        Dim dtb As New DataTable
        Using cnn As New NpgsqlConnection(New clsCommDB.mclsCommDB().Xml初期設定.Xml接続文字列)
            Using adp As New NpgsqlDataAdapter(strSQL, cnn)
                adp.Fill(dtb)
            End Using
        End Using
        Return dtb
    End Function

    Public Sub subPump(ByVal fncDone As Func(Of Boolean))
        Dim datEnd As Date = Now.AddSeconds(20)
        Do Until fncDone() OrElse Now > datEnd
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Public Function fncCall(ByVal obj As Object, ByVal strMethod As String, ParamArray objArgs() As Object) As Object
        Return obj.GetType.GetMethod(strMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(obj, objArgs)
    End Function

    ''' <summary>A key as the user presses it: the form sees it first (KeyPreview), then the control.</summary>
    Public Sub subKey(ByVal ctrl As Control, ByVal enmKey As Keys)
        Dim e As New KeyEventArgs(enmKey)
        fncCall(ctrl.FindForm(), "OnKeyDown", e)
        If TypeOf ctrl Is MultiRowSheet Then
            fncCall(ctrl, "ProcessCmdKey", New Message, enmKey)
        ElseIf Not (e.Handled Or TypeOf ctrl Is Form) Then
            fncCall(ctrl, "OnKeyDown", e)
        End If
    End Sub

    ''' <summary>Types into the field and presses Enter.</summary>
    Public Sub subEnter(ByVal txt As Control, ByVal strText As String)
        txt.Focus()
        txt.Text = strText
        subKey(txt, Keys.Enter)
    End Sub

    ''' <summary>Types each value into the active cell and presses Enter; Nothing only presses Enter.</summary>
    Public Sub subCells(ByVal mrs As MultiRowSheet, ParamArray strText() As String)
        For Each strCell As String In strText
            If strCell IsNot Nothing Then mrs.ActiveCell.Text = strCell
            subKey(mrs, Keys.Enter)
        Next strCell
    End Sub

    ''' <summary>A mouse click on a cell of the sheet.</summary>
    Public Sub subClick(ByVal mrs As MultiRowSheet, ByVal intRow As Integer, ByVal strKey As String)
        Dim grd As DataGridView = CType(mrs.Controls(0), DataGridView)
        Dim rec As Rectangle = grd.GetCellDisplayRectangle(grd.Columns(strKey).Index, intRow, True)
        fncCall(grd, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, rec.X + 5, rec.Y + 5, 0))
        fncCall(grd, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, rec.X + 5, rec.Y + 5, 0))
    End Sub

    Public Sub subAnswer(ParamArray actAnswer() As Action(Of Form))
        For Each act As Action(Of Form) In actAnswer
            mqueAnswer.Enqueue(act)
        Next act
    End Sub

    ''' <summary>Closes a message box with the button given.</summary>
    Public Function fncButton(ByVal enmResult As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = enmResult
    End Function

    ''' <summary>Picks the row of a list dialog whose column holds the value.</summary>
    Public Function fncPick(ByVal strCol As String, ByVal lngValue As Long) As Action(Of Form)
        Return Sub(f)
                   Dim grd As DataGridView = CType(f.Controls.Find("grdList", True)(0), DataGridView)
                   grd.CurrentCell = grd.Rows.Cast(Of DataGridViewRow).First(Function(r) CLng(r.Cells(strCol).Value) = lngValue).Cells(strCol)
                   CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
               End Sub
    End Function

    Public Function fncPassword(ByVal strPass As String) As Action(Of Form)
        Return Sub(f)
                   f.Controls.Find("txtPass", True)(0).Text = strPass
                   CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
               End Sub
    End Function

    Private Sub tmrAnswer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim frmModal As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        ' A dialog is answered from the tick after the one that first sees it, once its modal
        ' loop runs: closed before that, Mono would dispose it.
        If frmModal IsNot mfrmSeen Then
            mfrmSeen = frmModal
            mdatModal = Now
            Exit Sub
        End If
        If frmModal Is Nothing Then Exit Sub
        Dim fld As FieldInfo = frmModal.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim strText As String = If(fld Is Nothing, frmModal.Text, CStr(fld.GetValue(frmModal)))
        If mqueAnswer.Count > 0 Then
            lstMsg.Add(strText)
            mfrmSeen = Nothing
            mqueAnswer.Dequeue()(frmModal)
        ElseIf Now > mdatModal.AddSeconds(10) Then
            ' A dialog that no answer was given for: closed so that the test fails instead of hanging.
            lstMsg.Add("unanswered: " & strText)
            mfrmSeen = Nothing
            frmModal.DialogResult = DialogResult.Cancel
        End If
    End Sub
End Module
