''' <summary>
''' A list dialog: rows in a grid and the buttons 選択 / 中止. Enter, a double-click or 選択
''' picks the current row.
''' </summary>
Public MustInherit Class frmGridList
    Inherits Form

    ''' <summary>
    ''' Subclasses fill the grid by setting DataSource in subShowList.
    ''' </summary>
    Protected ReadOnly grdList As New DataGridView
    ''' <summary>
    ''' Subclasses put their search fields here and set the height; a height of 0 hides the panel.
    ''' </summary>
    Protected ReadOnly pnlCond As New Panel
    Protected WithEvents btnOK As New Button

    Public Sub New(ByVal strTitle As String)
        subSetDialog(Me, strTitle)
        Size = New Size(560, 475)
        With grdList
            .Name = "grdList"
            .Dock = DockStyle.Fill
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .MultiSelect = False
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            ' Row index -1 is the header, so a double-click on a column header picks nothing.
            AddHandler .CellDoubleClick, Sub(sender, e) If e.RowIndex >= 0 Then btnOK.PerformClick()
        End With
        pnlCond.Dock = DockStyle.Top
        pnlCond.Height = 0

        Dim pnlButton As New Panel With {.Dock = DockStyle.Bottom, .Height = 44}
        Dim btnCancel As New Button With {.Text = "中止", .Bounds = New Rectangle(440, 6, 96, 32), .DialogResult = DialogResult.Cancel}
        With btnOK
            .Name = "btnOK"
            .Text = "選択"
            .Bounds = New Rectangle(336, 6, 96, 32)
        End With
        pnlButton.Controls.AddRange(New Control() {btnOK, btnCancel})
        CancelButton = btnCancel
        ' grdList comes first in the collection, so it is docked last and fills the space between
        ' pnlCond and pnlButton.
        Controls.AddRange(New Control() {grdList, pnlCond, pnlButton})
    End Sub

    ''' <summary>Reads the list again each time the dialog opens.</summary>
    Protected MustOverride Sub subShowList()

    ''' <summary>Hands on the picked row.</summary>
    Protected MustOverride Sub subPick(ByVal row As DataRow)

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Visible Then
            ' The same instance can be shown repeatedly; each showing queries again, and both
            ' subclasses clear their pick flag there.
            subShowList()
            grdList.Focus()
        End If
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Enter would otherwise move the grid to the next row; here it picks the current row, and
        ' returning True marks the key as handled.
        If keyData = Keys.Enter AndAlso ActiveControl Is grdList Then
            btnOK.PerformClick()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' With an empty list the dialog stays open.
        If grdList.CurrentRow Is Nothing Then Exit Sub
        ' The cast requires rows bound through a DataRowView, as a DataTable source gives.
        subPick(CType(grdList.CurrentRow.DataBoundItem, DataRowView).Row)
        ' subPick runs before DialogResult closes the dialog, so the outputs are set when
        ' ShowDialog returns.
        DialogResult = DialogResult.OK
    End Sub
End Class
