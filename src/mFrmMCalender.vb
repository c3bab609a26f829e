''' <summary>The calendar: a picked day sets mblnOutFlag; the caller reads calDate.</summary>
Public Class mFrmMCalender
    Inherits Form

    Public mblnOutFlag As Boolean
    Friend WithEvents calDate As New MonthCalendar

    Public Sub New()
        With Me
            .Text = "カレンダー"
            .FormBorderStyle = FormBorderStyle.FixedDialog
            .StartPosition = FormStartPosition.CenterScreen
            .MaximizeBox = False
            .MinimizeBox = False
            .ShowInTaskbar = False
            .AutoSize = True
        End With
        calDate.MaxSelectionCount = 1
        Controls.Add(calDate)
    End Sub

    Private Sub calDate_DateSelected(ByVal sender As Object, ByVal e As DateRangeEventArgs) Handles calDate.DateSelected
        mblnOutFlag = True
        DialogResult = DialogResult.OK
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Enter
                mblnOutFlag = True
                DialogResult = DialogResult.OK
            Case Keys.Escape
                DialogResult = DialogResult.Cancel
            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select
        Return True
    End Function
End Class
