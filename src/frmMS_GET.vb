''' <summary>
''' The master list (gFrmMs_Get): 3 departments, 13 other names of kind mintInMasterSub,
''' 14 staff, within the code ranges of the conditions. A pick sets mblnOutFlag, mlngOutCD and
''' mstrOutNM.
''' </summary>
Public Class frmMS_GET
    Inherits frmGridList

    ''' <summary>
    ''' The values 3, 13 and 14 choose the title, and any other value keeps the current one; the
    ''' value is also passed to fncGetMaster with mintInMasterSub.
    ''' </summary>
    Public mintInMaster As Integer
    Public mintInMasterSub As Integer
    Public mintInKaisya As Integer
    Public mblnInCond1_Flag As Boolean
    Public mstrInCond1_Name As String
    Public mlngInCond1_From As Long
    Public mlngInCond1_To As Long
    Public mblnInCond2_Flag As Boolean
    Public mstrInCond2_Name As String
    Public mlngInCond2_From As Long
    Public mlngInCond2_To As Long

    Public mblnOutFlag As Boolean
    Public mlngOutCD As Long
    Public mstrOutNM As String

    ''' <summary>
    ''' Index 0 is unused; the condition rows are 1 and 2.
    ''' </summary>
    Private ReadOnly mlblCond(2) As Label
    Private ReadOnly mtxtFrom(2) As TextBox
    Private ReadOnly mtxtTo(2) As TextBox

    Public Sub New()
        MyBase.New("一覧")
        For intI As Integer = 1 To 2
            ' Row intI sits at y = intI × 28 − 22, which is 6 for the first row and 34 for the
            ' second.
            mlblCond(intI) = New Label With {.Bounds = New Rectangle(8, intI * 28 - 22, 100, 22)}
            mtxtFrom(intI) = New TextBox With {.Name = "txtFrom" & intI, .Bounds = New Rectangle(110, intI * 28 - 24, 100, 22)}
            mtxtTo(intI) = New TextBox With {.Name = "txtTo" & intI, .Bounds = New Rectangle(240, intI * 28 - 24, 100, 22)}
            pnlCond.Controls.AddRange(New Control() {mlblCond(intI), mtxtFrom(intI), mtxtTo(intI),
                                      New Label With {.Text = "～", .Bounds = New Rectangle(214, intI * 28 - 22, 24, 22)}})
            AddHandler mtxtFrom(intI).KeyDown, AddressOf txtCond_KeyDown
            AddHandler mtxtTo(intI).KeyDown, AddressOf txtCond_KeyDown
        Next intI
        Dim btnSearch As New Button With {.Text = "検索", .Bounds = New Rectangle(360, 2, 80, 26)}
        ' The search button reruns the query with whatever is in the boxes at that moment.
        AddHandler btnSearch.Click, Sub() subList()
        pnlCond.Controls.Add(btnSearch)
    End Sub

    Protected Overrides Sub subShowList()
        mblnOutFlag = False
        Select Case mintInMaster
            Case 3
                Text = "部署一覧"
            Case 13
                Text = "科目一覧"
            Case 14
                Text = "担当者一覧"
        End Select
        mlblCond(1).Text = mstrInCond1_Name
        mtxtFrom(1).Text = mlngInCond1_From.ToString
        mtxtTo(1).Text = mlngInCond1_To.ToString
        mlblCond(2).Text = mstrInCond2_Name
        mtxtFrom(2).Text = mlngInCond2_From.ToString
        mtxtTo(2).Text = mlngInCond2_To.ToString
        ' A height of 60 shows both rows, 32 shows the first only, and 0 shows none; the second
        ' flag alone is enough for 60.
        pnlCond.Height = If(mblnInCond2_Flag, 60, If(mblnInCond1_Flag, 32, 0))
        subList()
    End Sub

    Private Sub subList()
        Dim lngFrom As Long = 0
        ' With condition 1 off, the range is 0 to 99999999; only condition 1's boxes feed the
        ' range.
        Dim lngTo As Long = 99999999
        If mblnInCond1_Flag Then
            lngFrom = fncCheck_CLng(mtxtFrom(1).Text)
            lngTo = fncCheck_CLng(mtxtTo(1).Text)
        End If
        grdList.DataSource = fncGetMaster(mintInKaisya, mintInMaster, mintInMasterSub, lngFrom, lngTo)
        ' fncGetMaster's result must have CD and NM columns, and subPick reads the same names.
        grdList.Columns("CD").HeaderText = "コード"
        grdList.Columns("NM").HeaderText = "名称"
    End Sub

    Private Sub txtCond_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' The base class intercepts Enter only while the grid is active, so Enter in a box reaches
        ' this handler and reruns the query.
        If e.KeyCode = Keys.Enter Then subList()
    End Sub

    Protected Overrides Sub subPick(ByVal row As DataRow)
        ' CLng on CD and ToString on NM give the picked code and name.
        mlngOutCD = CLng(row("CD"))
        mstrOutNM = row("NM").ToString
        mblnOutFlag = True
    End Sub
End Class
