' Stand-in for the grid library GrapeCity.Win.ElTabelle, which cannot be had here.
' Only the members that frmYD0431 and its designer use. A DataGridView shows the rows and
' one TextBox over the active cell does the editing.

Public Enum EditType
    AlwaysEdit
    [ReadOnly]
End Enum

Public Enum CellNotifyEvents
    Click
    DoubleClick
End Enum

Public Enum MoveStatus
    Moving
    Validated
End Enum

Public Enum MKeyAction
    FirstCell
    LastCell
    EditDeleteRow
    EditNextRowCell
End Enum

Public Enum DirectionMode
    None
    Horizontal
    Vertical
    Both
End Enum

Public Class MCellNotifyEventArgs
    Inherits EventArgs
    Public ReadOnly Name As CellNotifyEvents
    Public Sub New(ByVal enmName As CellNotifyEvents)
        Name = enmName
    End Sub
End Class

Public Class MEnterEditEventArgs
    Inherits EventArgs
End Class

Public Class MLeaveCellEventArgs
    Inherits CancelEventArgs
    Public ReadOnly MoveStatus As MoveStatus
    Public Sub New(ByVal enmStatus As MoveStatus)
        MoveStatus = enmStatus
    End Sub
End Class

Public Class MRowInsertedEventArgs
    Inherits EventArgs
End Class

''' <summary>
''' The line layout: "KEY,caption,width,kind" per column, columns parted by ";". Kind: N number,
''' T text, C check (0/1), with L for locked and H for hidden.
''' </summary>
<TypeConverter(GetType(TemplateDataConverter))>
Public Class TemplateData
    Public ReadOnly mstrCols()() As String
    Public Sub New(ByVal strLayout As String)
        mstrCols = Array.ConvertAll(strLayout.Trim.Split(";"c), Function(s) s.Trim.Split(","c))
    End Sub
End Class

Public Class TemplateDataConverter
    Inherits TypeConverter
    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        Return sourceType Is GetType(String)
    End Function
    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object) As Object
        Return New TemplateData(CStr(value))
    End Function
End Class

Public Class MultiRowSheet
    Inherits UserControl
    Implements ISupportInitialize

    Public Event CellNotify As EventHandler(Of MCellNotifyEventArgs)
    Public Event EnterEdit As EventHandler(Of MEnterEditEventArgs)
    Public Event LeaveCell As EventHandler(Of MLeaveCellEventArgs)
    Public Event MRowInserted As EventHandler(Of MRowInsertedEventArgs)

    Private WithEvents grdSheet As New DataGridView
    Private WithEvents txtEdit As New TextBox
    Private mstrKind() As String = {}
    Private mintRow As Integer = -1
    Private mintCol As Integer = -1
    Private mdatLastDown As Date
    Private mData As TemplateData
    Private mEditType As EditType = EditType.AlwaysEdit
    Private mcolPattern() As Color

    Public ReadOnly Shortcuts As New ShortcutList
    Public ReadOnly RowHeaders As New RowHeaderList(Me)
    Public ReadOnly ColumnHeaders As New ColumnHeaderList(Me)
    Public ReadOnly RowFooters As New RowFooterList
    Public Property AlternateMRowColor As Boolean
    Public Property KeepHighlighted As Boolean
    Public Property HighlightEditText As Boolean
    Public Property ExitOnArrows As Boolean
    Public Property AllowUserToAddMRows As Boolean

    Public Sub New()
        With grdSheet
            .Dock = DockStyle.Fill
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .RowHeadersWidth = 50
            .Controls.Add(txtEdit)
        End With
        txtEdit.Visible = False
        txtEdit.BorderStyle = BorderStyle.None
        txtEdit.Multiline = True
        Controls.Add(grdSheet)
    End Sub

    ''' <summary>
    ''' Both bodies are empty, so nothing waits for EndInit here: each property the designer sets
    ''' between the two calls, such as Data or MaxMRows, takes effect at once, whereas the
    ''' ISupportInitialize contract lets a control defer such work until EndInit.
    ''' </summary>
    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    Friend ReadOnly Property Grid As DataGridView
        Get
            Return grdSheet
        End Get
    End Property

    Public Property Data As TemplateData
        Get
            Return mData
        End Get
        Set(ByVal value As TemplateData)
            mData = value
            grdSheet.Columns.Clear()
            ReDim mstrKind(value.mstrCols.Length - 1)
            For intI As Integer = 0 To value.mstrCols.Length - 1
                Dim strCol() As String = value.mstrCols(intI)
                Dim col As New DataGridViewTextBoxColumn
                mstrKind(intI) = strCol(3)
                With col
                    .Name = strCol(0)
                    .HeaderText = strCol(1)
                    .Width = CInt(strCol(2))
                    .Visible = Not mstrKind(intI).Contains("H")
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    If mstrKind(intI).Contains("N") Then
                        .DefaultCellStyle.Format = "#,##0"
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    ElseIf mstrKind(intI).Contains("C") Then
                        .DefaultCellStyle.Format = "レ;レ; "
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End If
                End With
                grdSheet.Columns.Add(col)
            Next intI
        End Set
    End Property

    Public Property ScrollBars As ScrollBars
        Get
            Return grdSheet.ScrollBars
        End Get
        Set(ByVal value As ScrollBars)
            grdSheet.ScrollBars = value
        End Set
    End Property

    Public Property EditType As EditType
        Get
            Return mEditType
        End Get
        Set(ByVal value As EditType)
            mEditType = value
            If 0 <= mintRow Then subBeginEdit(False)
        End Set
    End Property

    Public Property MRowColorPattern As Color()
        Get
            Return mcolPattern
        End Get
        Set(ByVal value As Color())
            mcolPattern = value
            grdSheet.RowsDefaultCellStyle.BackColor = value(0)
            If AlternateMRowColor Then grdSheet.AlternatingRowsDefaultCellStyle.BackColor = value(1)
        End Set
    End Property

    Public Property MaxMRows As Integer
        Get
            Return grdSheet.RowCount
        End Get
        Set(ByVal value As Integer)
            Dim intOld As Integer = grdSheet.RowCount
            If value <= mintRow Then
                txtEdit.Visible = False
                mintRow = -1
            End If
            If value = 0 Then
                grdSheet.Rows.Clear()
            ElseIf intOld < value Then
                grdSheet.Rows.Add(value - intOld)
                For intI As Integer = intOld To value - 1
                    grdSheet.Rows(intI).HeaderCell.Value = (intI + 1).ToString
                Next intI
                RaiseEvent MRowInserted(Me, New MRowInsertedEventArgs)
            Else
                For intI As Integer = intOld - 1 To value Step -1
                    grdSheet.Rows.RemoveAt(intI)
                Next intI
            End If
        End Set
    End Property

    Public Sub Clear()
        For Each row As DataGridViewRow In grdSheet.Rows
            For Each cell As DataGridViewCell In row.Cells
                cell.Value = Nothing
            Next cell
        Next row
        If txtEdit.Visible Then txtEdit.Text = ""
    End Sub

    Default Public ReadOnly Property Item(ByVal intRow As Integer, ByVal strKey As String) As Cell
        Get
            Return New Cell(Me, intRow, grdSheet.Columns(strKey).Index)
        End Get
    End Property

    Public ReadOnly Property ActiveMRowIndex As Integer
        Get
            Return mintRow
        End Get
    End Property

    Public Property ActiveCellKey As String
        Get
            If mintCol < 0 Then Return ""
            Return grdSheet.Columns(mintCol).Name
        End Get
        Set(ByVal value As String)
            fncMove(mintRow, grdSheet.Columns(value).Index)
        End Set
    End Property

    Public ReadOnly Property ActiveCell As Cell
        Get
            Return New Cell(Me, mintRow, mintCol)
        End Get
    End Property

    Friend Function fncKind(ByVal intCol As Integer) As String
        Return mstrKind(intCol)
    End Function

    ''' <summary>The text being typed when the cell is the one being edited, else Nothing.</summary>
    Friend Function fncEditText(ByVal intRow As Integer, ByVal intCol As Integer) As TextBox
        If txtEdit.Visible AndAlso intRow = mintRow AndAlso intCol = mintCol Then Return txtEdit
        Return Nothing
    End Function

    Private Function fncEnterable(ByVal intCol As Integer) As Boolean
        Return Not (mstrKind(intCol).Contains("L") Or mstrKind(intCol).Contains("H"))
    End Function

    Public Sub KeyAction(ByVal enmAction As MKeyAction)
        Dim intLast As Integer = grdSheet.ColumnCount - 1
        Do Until intLast < 0 OrElse fncEnterable(intLast)
            intLast -= 1
        Loop
        Dim intFirst As Integer = 0
        Do Until intFirst > intLast OrElse fncEnterable(intFirst)
            intFirst += 1
        Loop
        Select Case enmAction
            Case MKeyAction.FirstCell
                fncMove(0, intFirst)
            Case MKeyAction.LastCell
                fncMove(MaxMRows - 1, intLast)
            Case MKeyAction.EditDeleteRow
                Dim intRow As Integer = mintRow
                txtEdit.Visible = False
                mintRow = -1
                grdSheet.Rows.RemoveAt(intRow)
                mintRow = Math.Min(intRow, MaxMRows - 1)
            Case MKeyAction.EditNextRowCell
                If mintCol < intLast Then
                    Dim intCol As Integer = mintCol + 1
                    Do Until fncEnterable(intCol)
                        intCol += 1
                    Loop
                    fncMove(mintRow, intCol)
                ElseIf mintRow + 1 < MaxMRows Then
                    fncMove(mintRow + 1, intFirst)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Leaves the active cell for another. LeaveCell may cancel it; otherwise the typed text is
    ''' stored and the new cell starts editing.
    ''' </summary>
    Private Function fncMove(ByVal intRow As Integer, ByVal intCol As Integer) As Boolean
        If intRow < 0 OrElse intRow >= MaxMRows OrElse intCol < 0 Then Return False
        If intRow = mintRow AndAlso intCol = mintCol Then
            subBeginEdit(False)
            Return True
        End If
        If 0 <= mintRow Then
            Dim e As New MLeaveCellEventArgs(MoveStatus.Moving)
            RaiseEvent LeaveCell(Me, e)
            If e.Cancel OrElse mintRow < 0 Then
                subBeginEdit(False)
                Return False
            End If
            subCommit()
        End If
        mintRow = Math.Min(intRow, MaxMRows - 1)
        mintCol = intCol
        subBeginEdit(True)
        Return True
    End Function

    Private Sub subCommit()
        If Not txtEdit.Visible OrElse mintRow < 0 Then Return
        ActiveCell.Value = If(txtEdit.Text = "", Nothing, txtEdit.Text)
    End Sub

    Private Sub subBeginEdit(ByVal blnNewCell As Boolean)
        If mintRow < 0 Then Return
        Dim cell As DataGridViewCell = grdSheet(mintCol, mintRow)
        grdSheet.CurrentCell = cell
        If mEditType = EditType.AlwaysEdit AndAlso Not mstrKind(mintCol).Contains("C") Then
            If blnNewCell Or Not txtEdit.Visible Then
                txtEdit.Text = If(cell.Value Is Nothing, "", cell.Value.ToString)
            End If
            txtEdit.Bounds = grdSheet.GetCellDisplayRectangle(mintCol, mintRow, True)
            txtEdit.TextAlign = If(mstrKind(mintCol).Contains("N"), HorizontalAlignment.Right, HorizontalAlignment.Left)
            txtEdit.Visible = True
            If ContainsFocus Then txtEdit.Focus()
            If HighlightEditText Then txtEdit.SelectAll()
        Else
            txtEdit.Visible = False
            If ContainsFocus Then grdSheet.Focus()
        End If
        If blnNewCell Then RaiseEvent EnterEdit(Me, New MEnterEditEventArgs)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        If txtEdit.Visible Then txtEdit.Focus() Else grdSheet.Focus()
    End Sub

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        MyBase.OnEnter(e)
        subBeginEdit(False)
    End Sub

    Protected Overrides Sub OnValidated(ByVal e As EventArgs)
        subCommit()
        MyBase.OnValidated(e)
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Dim e As New KeyEventArgs(keyData)
        OnKeyDown(e)
        If e.Handled Then Return True
        Dim objActions As Array = Nothing
        If Shortcuts.mdicKeys.TryGetValue(keyData, objActions) Then
            For Each objAction As Object In objActions
                If TypeOf objAction Is MKeyAction Then KeyAction(CType(objAction, MKeyAction))
            Next objAction
            Return True
        End If
        If mintRow >= 0 Then
            Select Case keyData
                Case Keys.Up, Keys.Down
                    Dim intRow As Integer = mintRow + If(keyData = Keys.Up, -1, 1)
                    If 0 <= intRow And intRow < MaxMRows Then
                        fncMove(intRow, mintCol)
                    ElseIf ExitOnArrows Then
                        ParentForm.SelectNextControl(Me, keyData = Keys.Down, True, True, True)
                    End If
                    Return True
            End Select
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub txtEdit_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtEdit.KeyPress
        If mstrKind(mintCol).Contains("N") AndAlso Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub grdSheet_CellMouseDown(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles grdSheet.CellMouseDown
        mdatLastDown = Now
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso fncEnterable(e.ColumnIndex) Then
            If fncMove(e.RowIndex, e.ColumnIndex) AndAlso mstrKind(e.ColumnIndex).Contains("C") _
                AndAlso mEditType = EditType.AlwaysEdit Then
                RaiseEvent CellNotify(Me, New MCellNotifyEventArgs(CellNotifyEvents.Click))
            End If
        End If
    End Sub

    Private Sub grdSheet_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles grdSheet.MouseDown
        OnMouseDown(e)
    End Sub

    Private Sub grdSheet_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles grdSheet.DoubleClick, txtEdit.DoubleClick
        OnDoubleClick(e)
    End Sub

    Private Sub txtEdit_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles txtEdit.MouseDown
        OnMouseDown(New MouseEventArgs(e.Button, e.Clicks, e.X + txtEdit.Left, e.Y + txtEdit.Top, e.Delta))
        ' The first click of a double-click on another cell lands on the grid, the second on the
        ' editor that the first one opened.
        If (Now - mdatLastDown).TotalMilliseconds < SystemInformation.DoubleClickTime Then OnDoubleClick(e)
        mdatLastDown = Date.MinValue
    End Sub

    Private Sub grdSheet_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles grdSheet.Scroll
        If txtEdit.Visible Then txtEdit.Bounds = grdSheet.GetCellDisplayRectangle(mintCol, mintRow, True)
    End Sub
End Class

Public Class Cell
    Private ReadOnly mSheet As MultiRowSheet
    Private ReadOnly mintRow As Integer
    Private ReadOnly mintCol As Integer

    Friend Sub New(ByVal objSheet As MultiRowSheet, ByVal intRow As Integer, ByVal intCol As Integer)
        mSheet = objSheet
        mintRow = intRow
        mintCol = intCol
    End Sub

    ''' <summary>Number and check cells hold numbers and read 0 when empty.</summary>
    Public Property Value As Object
        Get
            Dim objValue As Object = mSheet.Grid(mintCol, mintRow).Value
            If mSheet.fncKind(mintCol).Contains("T") Then Return If(objValue, "")
            Return If(objValue, 0D)
        End Get
        Set(ByVal value As Object)
            If value IsNot Nothing AndAlso Not mSheet.fncKind(mintCol).Contains("T") Then value = CDec(value)
            mSheet.Grid(mintCol, mintRow).Value = value
        End Set
    End Property

    Public Property Text As String
        Get
            Dim txtEdit As TextBox = mSheet.fncEditText(mintRow, mintCol)
            If txtEdit Is Nothing Then Return Value.ToString
            If txtEdit.Text = "" AndAlso Not mSheet.fncKind(mintCol).Contains("T") Then Return "0"
            Return txtEdit.Text
        End Get
        Set(ByVal value As String)
            Dim txtEdit As TextBox = mSheet.fncEditText(mintRow, mintCol)
            If txtEdit Is Nothing Then Me.Value = value Else txtEdit.Text = value
        End Set
    End Property
End Class

Public Class ShortcutList
    Friend ReadOnly mdicKeys As New Dictionary(Of Keys, Array)
    Public Sub Add(ByVal enmKey As Keys, ByVal objActions As Array)
        mdicKeys(enmKey) = objActions
    End Sub
End Class

Public Class RowHeader
    Private ReadOnly mRow As DataGridViewRow
    Friend Sub New(ByVal row As DataGridViewRow)
        mRow = row
    End Sub
    Public Property Caption As String
        Get
            Return CStr(mRow.HeaderCell.Value)
        End Get
        Set(ByVal value As String)
            mRow.HeaderCell.Value = value
        End Set
    End Property
End Class

Public Class RowHeaderList
    Private ReadOnly mSheet As MultiRowSheet
    Public Property MaxMHeaders As Integer
    Friend Sub New(ByVal objSheet As MultiRowSheet)
        mSheet = objSheet
    End Sub
    Default Public ReadOnly Property Item(ByVal intRow As Integer, ByVal intCol As Integer, ByVal intHeader As Integer) As RowHeader
        Get
            Return New RowHeader(mSheet.Grid.Rows(intRow))
        End Get
    End Property
    Public Function GetColumnWidth(ByVal intCol As Integer) As Integer
        Return mSheet.Grid.RowHeadersWidth
    End Function
End Class

Public Class ColumnHeader
    Public ReadOnly Size As Size
    Friend Sub New(ByVal objSize As Size)
        Size = objSize
    End Sub
End Class

Public Class ColumnHeaderList
    Private ReadOnly mSheet As MultiRowSheet
    Private mAllowResize As DirectionMode
    Friend Sub New(ByVal objSheet As MultiRowSheet)
        mSheet = objSheet
    End Sub
    Default Public ReadOnly Property Item(ByVal intRow As Integer, ByVal intCol As Integer) As ColumnHeader
        Get
            Return New ColumnHeader(New Size(mSheet.Grid.Columns(intCol).Width, mSheet.Grid.ColumnHeadersHeight))
        End Get
    End Property
    Public Property AllowResize As DirectionMode
        Get
            Return mAllowResize
        End Get
        Set(ByVal value As DirectionMode)
            mAllowResize = value
            mSheet.Grid.AllowUserToResizeColumns = (value <> DirectionMode.None)
        End Set
    End Property
End Class

Public Class RowFooterList
    Public Property MaxMFooters As Integer
End Class
