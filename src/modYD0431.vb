''' <summary>
''' The program's common part: start, settings, master tables and the values shared by the
''' screen and its dialogs.
''' </summary>
Module modYD0431

    Public Enum 処理Mode
        新規
        変更
        削除
    End Enum

    ''' <summary>One key field definition of the screen-definition file.</summary>
    Public Structure 項目
        Dim strName As String
        Dim intLevel As Integer
        Dim intInit As Integer
        Dim intIndex As Integer
        Dim intTabStop As Integer
        Dim intFocus As Integer
        Dim strNewSet As String
        Dim strMemo1 As String
        Dim strMemo2 As String
    End Structure

    ''' <summary>
    ''' These values are the indices into gudt項目Data. The settings dialog loops from 店舗 to 伝票番号 and
    ''' places each one in grid row value - 2.
    ''' </summary>
    Public Enum KeyCtrl
        店舗 = 2
        担当者 = 3
        備考 = 4
        処理日付 = 5
        伝票番号 = 6
    End Enum

    ''' <summary>
    ''' This object must be assigned before fncStartMain and fncInitDB run, because both read it
    ''' straight away.
    ''' </summary>
    Public gobjCommDB As clsCommDB.mclsCommDB
    Public genmMode As 処理Mode
    Public gstrVER As String
    Public gstrAPL_PATH As String
    Public gstrPGMID As String
    Public gstrName As String
    ''' <summary>
    ''' The array has elements 0 to 6, and KeyCtrl uses indices 2 to 6.
    ''' </summary>
    Public gudt項目Data(6) As 項目

    '共通設定
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gintIni処理店舗 As Integer          '99999 : 部署固定なし
    Public gintIni端末 As Integer
    Public gintIni端末Level As Integer
    Public glngIni担当者 As Long
    Public gintIni担当Level As Integer
    Public gintIni伝票変更Pass As Integer
    Public gintIni伝票削除Pass As Integer
    Public gblnIni実行chk As Boolean
    Public gstrIniCSV_WRITE_PATHLast As String

    Public gintReadMax As Integer
    Public gblnFlgGuidMsg残す As Boolean

    'マスタ (CD, NM)
    Public gdtbTENPO As DataTable
    Public gdtbTANTO As DataTable
    Public gdtbKamoku As DataTable

    ''' <summary>
    ''' The B colours are backgrounds and the F colours are foregrounds. There is one pair per
    ''' 処理Mode, plus フリー and 印字.
    ''' </summary>
    Public gcolB新規 As Color = Color.FromArgb(224, 224, 255)
    Public gcolF新規 As Color = Color.Blue
    Public gcolB変更 As Color = Color.FromArgb(224, 255, 224)
    Public gcolF変更 As Color = Color.DarkGreen
    Public gcolB削除 As Color = Color.FromArgb(255, 224, 224)
    Public gcolF削除 As Color = Color.Red
    Public gcolBフリー As Color = Color.LightGray
    Public gcolFフリー As Color = Color.Black
    Public gcolB印字 As Color = Color.LightYellow
    Public gcolF印字 As Color = Color.Black

    Public gstr新規処理 As String = "新規処理"
    Public gstr変更処理 As String = "変更処理"
    Public gstr削除処理 As String = "削除処理"

    Public gobjIDOTZ As clsIDOT.ClsIDOT
    Public gobjTanto As clsTANTO
    Public gobjPassWord As FrmPassWard.frmPassW
    Public gFrmMs_Get As frmMS_GET
    Public mobjDENP_Get As frmDENP_GET

    ''' <summary>
    ''' EnableVisualStyles must come before any form is made. Run blocks until frmYD0431 closes.
    ''' </summary>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New frmYD0431)
    End Sub

    ''' <summary>Takes the shared settings, the program path and id. False ends the program.</summary>
    Public Function fncStartMain() As Boolean
        ' The trailing separator is removed so that callers can append their own when joining
        ' paths.
        gstrAPL_PATH = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)
        gstrPGMID = "YD0431"

        With gobjCommDB.Xml初期設定
            ' A missing connection string is taken to mean the shared settings are unavailable.
            ' The function returns False before any global is set.
            If .Xml接続文字列 Is Nothing Then
                MessageBox.Show("共通設定の取得エラー" & vbCrLf & "プログラムを終了します", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            ' Missing or non-numeric settings are stored as 0 through fncCheck_CInt and
            ' fncCheck_CLng.
            gintIni会社 = fncCheck_CInt(.Xml会社)
            gintIni店舗 = fncCheck_CInt(.Xml店舗)
            gintIni処理店舗 = fncCheck_CInt(.Xml処理店舗)
            gintIni端末 = fncCheck_CInt(.Xml端末)
            gintIni端末Level = fncCheck_CInt(.Xml端末Level)
            glngIni担当者 = fncCheck_CLng(.Xml担当者)
            gintIni担当Level = fncCheck_CInt(.Xml担当Level)
            gintIni伝票変更Pass = fncCheck_CInt(.Xml伝票変更Pass)
            gintIni伝票削除Pass = fncCheck_CInt(.Xml伝票削除Pass)
            ' Any non-zero number turns the check on. Empty or non-numeric text gives 0 and so
            ' turns it off.
            gblnIni実行chk = (fncCheck_CInt(.Xml実行chk) <> 0)
            gstrName = .XmlUserName
            gstrIniCSV_WRITE_PATHLast = .XmlCSV_WRITE_PATHLast
        End With
        Return True
    End Function

    ''' <summary>Opens the database and makes the data objects. Returns "" or the message to end with.</summary>
    Public Function fncInitDB() As String
        Try
            ' The connection is opened only when it is closed. Any failure comes back as the
            ' message to end the program with.
            If gobjCommDB.mcnnMate.State = ConnectionState.Closed Then gobjCommDB.mcnnMate.Open()
        Catch ex As Exception
            Return "データベースに接続できません。" & vbCrLf & ex.Message & vbCrLf & "プログラムを終了します"
        End Try

        ' The data objects are made only after the connection is open. ClsIDOT receives that
        ' connection.
        gobjIDOTZ = New clsIDOT.ClsIDOT(gobjCommDB.mcnnMate)
        gobjTanto = New clsTANTO
        gobjPassWord = New FrmPassWard.frmPassW
        gFrmMs_Get = New frmMS_GET
        mobjDENP_Get = New frmDENP_GET
        Return ""
    End Function

    ''' <summary>
    ''' Reads a master as CD, NM in code order: 3 departments, 13 other names of kind intSub,
    ''' 14 staff.
    ''' </summary>
    Public Function fncGetMaster(ByVal intKaisya As Integer, ByVal intMaster As Integer, ByVal intSub As Integer,
                                 Optional ByVal lngFrom As Long = 0, Optional ByVal lngTo As Long = 99999999) As DataTable
        ' Only 3, 13 and 14 select a table.
        Dim strTable As String = ""
        Select Case intMaster
            Case 3
                strTable = "M_TENPO"
            Case 13
                strTable = "M_SONOTA"
            Case 14
                strTable = "M_TANTO"
        End Select

        Dim dtb As New DataTable
        ' The quoted aliases keep the result columns named in capitals as "CD" and "NM", which
        ' subSetCombo and fncGetNM_MyTable look up. PostgreSQL folds unquoted names to lower case.
        ' The table name comes from the fixed choice above, and the values go in as parameters.
        Using cmd As New NpgsqlCommand("SELECT CD AS ""CD"", NM AS ""NM"" FROM " & strTable &
                                       " WHERE KAISYA = @KAISYA AND CD BETWEEN @FROM AND @TO" &
                                       If(intMaster = 13, " AND KIND = @KIND", "") & " ORDER BY CD", gobjCommDB.mcnnMate)
            With cmd.Parameters
                .AddWithValue("KAISYA", intKaisya)
                .AddWithValue("FROM", lngFrom)
                .AddWithValue("TO", lngTo)
                ' KIND is always added but appears in the SQL only for master 13.
                .AddWithValue("KIND", intSub)
            End With
            Using adp As New NpgsqlDataAdapter(cmd)
                ' Fill uses the connection already opened by fncInitDB and leaves it open.
                adp.Fill(dtb)
            End Using
        End Using
        Return dtb
    End Function

    ''' <summary>
    ''' Each item is the code padded on the left to five characters, then a space and the name. For
    ''' example, code 12 with name 本店 gives "   12 本店". When cbo is Nothing, the callers still keep
    ''' the table that was read.
    ''' </summary>
    Private Sub subSetCombo(ByVal dtb As DataTable, ByVal cbo As ComboBox)
        If cbo Is Nothing Then Exit Sub
        cbo.Items.Clear()
        For Each row As DataRow In dtb.Rows
            cbo.Items.Add(row("CD").ToString.PadLeft(5) & " " & row("NM").ToString)
        Next row
    End Sub

    ''' <summary>
    ''' The table is also kept in gdtbTENPO so that fncGetNM_MyTable can look up names later.
    ''' </summary>
    Public Sub subMF_Index_Get_Tenpo(ByVal cbo As ComboBox)
        gdtbTENPO = fncGetMaster(gintIni会社, 3, 0)
        subSetCombo(gdtbTENPO, cbo)
    End Sub

    Public Sub subMF_Index_Get_Tanto(ByVal cbo As ComboBox)
        gdtbTANTO = fncGetMaster(gintIni会社, 14, 0)
        subSetCombo(gdtbTANTO, cbo)
    End Sub

    ''' <summary>
    ''' ByRef hands the table back to the caller, so each kind can be kept in its own variable.
    ''' </summary>
    Public Sub subMF_Index_Get_その他名(ByRef dtb As DataTable, ByVal intKind As Integer, ByVal cbo As ComboBox)
        dtb = fncGetMaster(gintIni会社, 13, intKind)
        subSetCombo(dtb, cbo)
    End Sub

    ''' <summary>The name of a code in a master table, or "未登録".</summary>
    Public Function fncGetNM_MyTable(ByVal dtb As DataTable, ByVal objCD As Object) As String
        ' The scan returns the first row whose CD equals the code. A code that is not numeric is
        ' looked up as 0.
        If dtb IsNot Nothing Then
            Dim lngCD As Long = fncCheck_CLng(objCD)
            For Each row As DataRow In dtb.Rows
                If CLng(row("CD")) = lngCD Then Return row("NM").ToString
            Next row
        End If
        Return "未登録"
    End Function

    ''' <summary>A number from text, 0 when there is none. "2026/12/15" gives 20261215.</summary>
    Public Function fncCheck_CLng(ByVal objValue As Object) As Long
        ' A failed parse leaves lngValue at 0, so Nothing, "", text and out-of-range numbers all
        ' give 0.
        Dim lngValue As Long
        Long.TryParse(Convert.ToString(objValue).Replace("/", "").Trim, lngValue)
        Return lngValue
    End Function

    ''' <summary>
    ''' This works like fncCheck_CLng but within Integer range. "2026/12/15" gives 20261215, while
    ''' "12345678901" overflows and gives 0.
    ''' </summary>
    Public Function fncCheck_CInt(ByVal objValue As Object) As Integer
        Dim intValue As Integer
        Integer.TryParse(Convert.ToString(objValue).Replace("/", "").Trim, intValue)
        Return intValue
    End Function

    ''' <summary>The look of the program's dialogs.</summary>
    Public Sub subSetDialog(ByVal frm As Form, ByVal strTitle As String)
        With frm
            .Text = strTitle
            .FormBorderStyle = FormBorderStyle.FixedDialog
            .StartPosition = FormStartPosition.CenterScreen
            .MaximizeBox = False
            .MinimizeBox = False
            .ShowInTaskbar = False
            ' Child controls that set no font of their own inherit this one.
            .Font = New Font("ＭＳ ゴシック", 11.25!)
        End With
    End Sub

    ''' <summary>Shows the calendar on the date of the field and writes the pick into it.</summary>
    Public Sub subShowCalendar(ByVal sender As Object)
        ' The sender must be a Control, or CType throws.
        Dim txtDate As Control = CType(sender, Control)
        ' My.Forms gives the same instance on every call. That is why the flag is reset here and
        ' the month is redrawn in OnVisibleChanged.
        With My.Forms.mFrmMCalender
            .mblnOutFlag = False
            ' A field that holds no readable date opens the calendar on today.
            .mdatDate = If(IsDate(txtDate.Text), CDate(txtDate.Text), Today)
            .ShowDialog()
            ' The text is written only when a day was picked. Escape leaves the field unchanged.
            If .mblnOutFlag Then txtDate.Text = .mdatDate.ToString("yyyy/MM/dd")
        End With
    End Sub

End Module

Namespace My
    ''' <summary>The started program is a custom Sub Main, whose My.Application has no DoEvents of its own.</summary>
    Partial Friend Class MyApplication
        Public Sub DoEvents()
            System.Windows.Forms.Application.DoEvents()
        End Sub
    End Class
End Namespace
