Namespace cntHaedPanel

    ''' <summary>
    ''' The head panel: title, user, version, "部署番号:", department, "端末番号:", terminal,
    ''' "担当者:", staff code and staff name in mcntHP_NAME(0～9).
    ''' </summary>
    Public Class cntHeadPanel
        Inherits UserControl

        ''' <summary>
        ''' The caller sets these strings; the labels show them only after mcntHP_Disp.
        ''' </summary>
        Public mcntHP_NAME(9) As String

        Private ReadOnly mlblName(9) As Label
        ''' <summary>
        ''' These are paired by index with mcntHP_NAME: index 0, the title, spans the top left,
        ''' indexes 1 and 2 sit on the top row, and 3 to 9 sit on a second row at y 70.
        ''' </summary>
        Private Shared ReadOnly mrecName() As Rectangle = {
            New Rectangle(8, 12, 560, 40), New Rectangle(600, 12, 260, 20), New Rectangle(880, 12, 120, 20),
            New Rectangle(270, 70, 80, 20), New Rectangle(350, 70, 70, 20),
            New Rectangle(430, 70, 80, 20), New Rectangle(510, 70, 50, 20),
            New Rectangle(580, 70, 64, 20), New Rectangle(644, 70, 60, 20), New Rectangle(710, 70, 220, 20)}

        Public Sub New()
            For intI As Integer = 0 To 9
                mlblName(intI) = New Label
                With mlblName(intI)
                    .Bounds = mrecName(intI)
                    ' The title label is larger and bold; all the others share the regular size.
                    .Font = New Font("ＭＳ ゴシック", If(intI = 0, 20.25!, 11.25!), If(intI = 0, FontStyle.Bold, FontStyle.Regular))
                End With
                Controls.Add(mlblName(intI))
            Next intI
        End Sub

        ''' <summary>
        ''' This clears the strings only; the labels keep their text until mcntHP_Disp runs.
        ''' </summary>
        Public Sub mcntHP_Init()
            For intI As Integer = 0 To 9
                mcntHP_NAME(intI) = ""
            Next intI
        End Sub

        Public Sub mcntHP_Disp()
            For intI As Integer = 0 To 9
                mlblName(intI).Text = mcntHP_NAME(intI)
            Next intI
        End Sub
    End Class

End Namespace
