Namespace cntFkeyPanel

    ''' <summary>
    ''' The function key panel: twelve buttons (F1～F12, or the shifted keys 13～24) and the
    ''' message line.
    ''' </summary>
    Public Class cntFkeyPanel
        Inherits UserControl

        ''' <summary>
        ''' The key number passed is 1 to 24, already offset by the shifted page.
        ''' </summary>
        Public Event cntFkey_Down(ByVal intFkey As Integer)
        Public Event cntFkey_Mouse(ByVal blnDown As Boolean, ByVal intFkey As Integer)

        ''' <summary>
        ''' These arrays are indexed by key number; element 0 has no button and only decides whether
        ''' cntsubFP_Disp may show the shifted page.
        ''' </summary>
        Public mcntFPintF_FUNC(24) As Boolean      '有効 (0 : Shift)
        ''' <summary>
        ''' This array and the next hold the upper and lower caption lines, joined with a line break
        ''' on the button.
        ''' </summary>
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""

        ''' <summary>
        ''' Index 0 is unused; each button's Tag is its index, 1 to 12.
        ''' </summary>
        Private ReadOnly mbtnFkey(12) As Button
        Private ReadOnly lblMsg As New Label
        ''' <summary>
        ''' This offset is added to a button's number to give the key number, and only cntsubFP_Disp
        ''' changes it.
        ''' </summary>
        Private mintShift As Integer               '0 : F1～F12  12 : Shift

        Public Sub New()
            For intI As Integer = 1 To 12
                mbtnFkey(intI) = New Button
                With mbtnFkey(intI)
                    .Name = "btnF" & intI
                    .Tag = intI
                    ' Buttons sit at an 82-pixel pitch with an extra 12 pixels after every fourth
                    ' one: button 5 sits at 4 + 328 + 12 = 344, and button 12 sits at 930, ending
                    ' at 1010.
                    .Bounds = New Rectangle(4 + (intI - 1) * 82 + ((intI - 1) \ 4) * 12, 4, 80, 56)
                    .Font = New Font("ＭＳ ゴシック", 11.25!)
                    ' The buttons are kept out of the tab order so that Tab moves only between
                    ' input fields.
                    .TabStop = False
                    ' The buttons stay disabled until cntsubFP_Disp applies mcntFPintF_FUNC.
                    .Enabled = False
                    AddHandler .Click, AddressOf btnFkey_Click
                    AddHandler .MouseDown, AddressOf btnFkey_MouseDown
                    AddHandler .MouseUp, AddressOf btnFkey_MouseUp
                End With
                Controls.Add(mbtnFkey(intI))
            Next intI
            With lblMsg
                .Bounds = New Rectangle(4, 66, 1004, 26)
                .BorderStyle = BorderStyle.Fixed3D
                .BackColor = Color.White
                .Font = New Font("ＭＳ ゴシック", 12.0!)
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            Controls.Add(lblMsg)
        End Sub

        ''' <summary>
        ''' This resets the settings only; the buttons and message keep their display until
        ''' cntsubFP_Disp runs.
        ''' </summary>
        Public Sub mcntFP_Init()
            For intI As Integer = 0 To 24
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = SystemColors.Control
                mcntFPcolFColor(intI) = SystemColors.ControlText
            Next intI
            mcntFPstrMsg = ""
        End Sub

        ''' <summary>1 : F1～F12、2 : the shifted keys 13～24、5 : the message line.</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1, 2
                    ' Mode 2 falls back to the plain page when element 0 is False; with it True,
                    ' button 3 shows entry 15.
                    mintShift = If(intMode = 2 AndAlso mcntFPintF_FUNC(0), 12, 0)
                    For intI As Integer = 1 To 12
                        With mbtnFkey(intI)
                            .Text = mcntFPstrL_NAME(intI + mintShift) & vbCrLf & mcntFPstrB_NAME(intI + mintShift)
                            .BackColor = mcntFPcolBColor(intI + mintShift)
                            .ForeColor = mcntFPcolFColor(intI + mintShift)
                            .Enabled = mcntFPintF_FUNC(intI + mintShift)
                        End With
                    Next intI
                ' Any other mode changes nothing.
                Case 5
                    lblMsg.Text = mcntFPstrMsg
            End Select
        End Sub

        ''' <summary>A pressed function key: raises cntFkey_Down when the key is enabled.</summary>
        Public Sub cntFkey_Down_Chk(ByVal intFkey As Integer)
            ' Keys 1 to 12 follow the page shown, 13 to 24 pass unchanged, and higher numbers are
            ' ignored: on the shifted page F3 gives 15.
            If intFkey <= 12 Then intFkey += mintShift
            If intFkey <= 24 AndAlso mcntFPintF_FUNC(intFkey) Then RaiseEvent cntFkey_Down(intFkey)
        End Sub

        Public Sub cntsubFP_Focus(ByVal intFkey As Integer)
            ' This maps a shifted number back to its button: 15 gives (14 Mod 12) + 1 = 3.
            mbtnFkey((intFkey - 1) Mod 12 + 1).Focus()
        End Sub

        Private Sub btnFkey_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' No enabled check is needed here, because a disabled button raises no Click.
            RaiseEvent cntFkey_Down(CInt(CType(sender, Button).Tag) + mintShift)
        End Sub

        Private Sub btnFkey_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
            RaiseEvent cntFkey_Mouse(True, CInt(CType(sender, Button).Tag) + mintShift)
        End Sub

        Private Sub btnFkey_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
            RaiseEvent cntFkey_Mouse(False, CInt(CType(sender, Button).Tag) + mintShift)
        End Sub
    End Class

End Namespace
