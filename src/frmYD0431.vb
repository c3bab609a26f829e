' A Windows Forms screen for entering, changing and deleting one slip of account-coded lines. Each
' slip has a header of department, staff member, note, processing date and slip number, and a grid
' whose rows hold an account code, a quantity, a unit amount and their product. Field layout, tab
' order, focus and visibility come from an XML file under the application path, which is read at
' load and can be rewritten from the settings dialog. Function keys set a mode in genmMode (new,
' change or delete), which recolours the screen and decides which keys are enabled. After the
' header and grid checks pass, 実行 copies the grid into gobjIDOTZ with the shared key and calls its
' insert, update or delete routine.
Imports System.IO
Imports System.Data.OleDb
Imports System.Text
Imports System.Xml.Serialization
Imports GrapeCity.Win.ElTabelle
Imports clsCommDB.mclsCommDB
Imports clsIDOT.ClsIDOT

Public Class frmYD0431
    ''' <summary>
    ''' Path relative to gstrAPL_PATH. subXml_画面定義_Read reads this file and subSaveMyXML overwrites
    ''' it.
    ''' </summary>
    Const C_FILE_MyXML As String = "\INI\YD0431_経費入力.xml"

    ''' <summary>
    ''' Function-key slot numbers, used as indexes into mblnFkeyUse and the CntFP arrays. Slots 13
    ''' and 17 sit twelve above F1 and F5, and subInit_FuncPanel labels them F1 and F5.
    ''' </summary>
    Const F終了 As Integer = 1
    Const F中止 As Integer = 3
    Const Fフリー As Integer = 5
    Const F新規 As Integer = 6
    Const F変更 As Integer = 7
    Const F削除 As Integer = 8
    Const F印刷 As Integer = 9

    Const F検索 As Integer = 11
    Const F実行 As Integer = 12
    Const F担当 As Integer = 13
    Const F設定 As Integer = 17

    ''' <summary>
    ''' Enabled state for each function-key slot. A change only reaches the panel when
    ''' subFkey_Function copies slots 1 to 24.
    ''' </summary>
    Private mblnFkeyUse(24) As Boolean              'FuncKey有効フラグ
    ''' <summary>
    ''' While this is True, subTANTO_Get skips its check and fncCell_KAMOKU shows no message.
    ''' Routines that set it around code-driven focus or text changes set it back to False when they
    ''' finish.
    ''' </summary>
    Private mblnChk_Cancel As Boolean               'チェックキャンセルフラグ
    Private mblnERR_On As Boolean                   '入力チェック
    Private blnFlgUpKey As Boolean

    ''' <summary>
    ''' Header input controls, indexed by KeyCtrl value and filled in subInit_HeadPanel. The loops
    ''' from KeyCtrl.店舗 to KeyCtrl.伝票番号 need a control for every value in that range.
    ''' </summary>
    Private mctrlKey(6) As Control  'KEY入力項目 リスト

    ''' <summary>
    ''' Screen definition as last read from XML. subSaveMyXML rewrites its five field strings but
    ''' keeps the title and printer as they were read.
    ''' </summary>
    Private mXml画面定義 As XmlData     '画面定義XML

    ''' <summary>
    ''' Slip number reserved for new entry by pfcGetIdotzSEQ_999. It is put back into txtDenp on 新規
    ''' and 中止. When the mode switches to change or delete, it tells a reserved number apart from
    ''' one the user typed.
    ''' </summary>
    Private mintNewDenp As Integer = 0   '新規伝票
    ''' <summary>
    ''' Set at the start of fnc実行処理 and cleared by the F実行 handler after the call returns. A second
    ''' 実行 that arrives while the first is still running is therefore ignored.
    ''' </summary>
    Private mblnDoubleAction As Boolean = False

    ''' <summary>
    ''' Connection state at load time. FormClosed closes the connection only if it was closed then,
    ''' so a connection handed in already open stays open for the caller.
    ''' </summary>
    Private mIniCnnState As ConnectionState
    ''' <summary>
    ''' X position of the last mouse press on the grid. mrsMEISAI_DoubleClick compares it with the
    ''' two account-column bounds.
    ''' </summary>
    Private mintMouseX As Integer
    Private mintPosX1_mrsKAMOKU As Integer
    Private mintPosX2_mrsKAMOKU As Integer

    ''' <summary>
    ''' Serialised with XmlSerializer. Each field string except the title and printer is a
    ''' comma-separated record of nine items, in the order fncMake1Line writes them.
    ''' </summary>
    Structure XmlData
        Dim Xml名称 As String
        Dim XmlTitle As String
        Dim XmlMyPrinter As String
        Dim Xml店舗 As String
        Dim Xml担当者 As String
        Dim Xml備考 As String
        Dim Xml処理日付 As String
        Dim Xml伝票番号 As String
      End Structure


    Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        gstrVER = "Ver " & Me.ProductVersion

    End Sub

    Sub New(ByVal strArg As String)
        Me.New()

    End Sub

    ''' <summary>
    ''' Shares the caller's database object through the global gobjCommDB. Without this constructor,
    ''' Load creates a new one.
    ''' </summary>
    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
        Me.New()

        gobjCommDB = objCommDB

    End Sub

    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB, ByVal strArg As String)
        Me.New()

        gobjCommDB = objCommDB

    End Sub

    ''' <summary>
    ''' Order matters here. The XML must be read before subInit_HeadPanel, which takes the title
    ''' from it, and subInit_FuncPanel fills mblnFkeyUse before anything pushes it to the panel. A
    ''' False result from fncStartMain ends the whole application with End, not just this form.
    ''' </summary>
    Private Sub frmYD0431_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        If gobjCommDB Is Nothing Then gobjCommDB = New clsCommDB.mclsCommDB()
        ' Recorded before this form does anything with the connection, so FormClosed can restore
        ' the state it found.
        mIniCnnState = gobjCommDB.mcnnMate.State
        genmMode = 処理Mode.新規
        If Not fncStartMain() Then
            End
        End If

        subXml_画面定義_Read()

        subInit_HeadPanel()
        subInit_FuncPanel(mblnFkeyUse)
        subSet_MrsPropaty()



    End Sub

    ''' <summary>
    ''' Runs after the form is visible, so the wait message from subInitDB can be seen while the
    ''' master data loads. The key fields are first set to their forced defaults.
    ''' </summary>
    Private Sub frmYD0431_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        sub画面初期化(True)

        subFkey_Function()
        CntHP.mcntHP_Disp()
        Me.Refresh()


        subInitDB()

    End Sub

    ''' <summary>
    ''' Stores the current staff member, staff level and last CSV path in the shared initial
    ''' settings before psb共通終了 runs.
    ''' </summary>
    Private Sub frmYD0431_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        gobjCommDB.Xml初期設定.Xml担当者 = glngIni担当者.ToString
        gobjCommDB.Xml初期設定.Xml担当Level = Format$(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        gobjCommDB.psb共通終了()
        ' Closes only a connection that this form found closed.
        If mIniCnnState = ConnectionState.Closed Then
            gobjCommDB.mcnnMate.Close()
        End If

    End Sub


    ''' <summary>
    ''' Loads the master tables, establishes the logged-in staff member, reserves a new slip number
    ''' and places the department. Any error text from fncInitDB ends the application. The loop at
    ''' the staff step repeats subTANTO_Get until the header holds a code above zero, so the form
    ''' cannot go on without a valid staff member.
    ''' </summary>
    Private Sub subInitDB()

        CntFP.mcntFPstrMsg = " 初期情報を取得中・・・  しばらくお待ち下さい"
        CntFP.cntsubFP_Disp(5)
        Me.CntFP.Refresh()

        Dim strMsg As String = fncInitDB()
        If strMsg <> "" Then
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End

        End If

        '   画面入力項目属性セット 処理（ seq =1 :  Xmlデータ )
        subMF_Index_Get_Tenpo(cboOutTenpo)
        subMF_Index_Get_Tanto(cboTanto)

        ' 科目格納テーブルをセット
        subMF_Index_Get_その他名(gdtbKamoku, 51, Nothing)

        ' False skips the password prompt. An unregistered code opens the staff search, and its
        ' -14 path runs the check again with the password.
        subTANTO_Get(False)

        CntHP.mcntHP_NAME(8) = glngIni担当者.ToString
        Do While CLng(CntHP.mcntHP_NAME(8)) <= 0
            subTANTO_Get(False)
        Loop
        CntHP.mcntHP_Disp()

        sub画面初期化(False)

        txtTanto.Text = glngIni担当者.ToString
        lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, glngIni担当者)

        ' Reserves the next slip number for new entry. The same call is repeated after each
        ' successful new registration.
        gobjCommDB.pfcGetIdotzSEQ_999()
        mintNewDenp = gobjCommDB.mintIdotzSEQ_999
        txtDenp.Text = mintNewDenp.ToString

        ' Any value other than 99999 fixes the department: the field and combo are disabled and
        ' focus starts at staff. With 99999 the terminal's default department is filled in but
        ' stays editable.
        If gintIni処理店舗 <> 99999 Then   '特定の部署では、部署番号固定しているか？
            txtOutTenpo.Text = gintIni処理店舗.ToString
            txtOutTenpo.Enabled = False
            cboOutTenpo.Enabled = False
            lblOutTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)
            txtTanto.Focus()
        Else
            txtOutTenpo.Text = gintIni店舗.ToString
            lblOutTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni店舗)
            txtOutTenpo.Focus()
        End If

        mblnChk_Cancel = False

    End Sub


#Region "画面初期化"
    ''' <summary>
    ''' Pushes slots 1 to 24 of mblnFkeyUse to the panel and redraws it in display 1. A change to
    ''' mblnFkeyUse stays invisible until this runs.
    ''' </summary>
    Private Sub subFkey_Function()
        Dim intI As Integer

        For intI = 1 To 24
            CntFP.mcntFPintF_FUNC(intI) = mblnFkeyUse(intI)
        Next intI

        CntFP.cntsubFP_Disp(1)
    End Sub

    ''' <summary>
    ''' Resets the totals and the mode visuals. With blnKeyInit True every key field is forced to
    ''' its default; with False, fields whose intInit is zero keep their text. Only the False path
    ''' re-enables the key panel and the date, resets the function keys for choosing a mode and
    ''' empties the grid. mblnChk_Cancel is held True meanwhile, so these field changes trigger no
    ''' checks.
    ''' </summary>
    Private Sub sub画面初期化(ByVal blnKeyInit As Boolean)
        mblnChk_Cancel = True

        subInit_KeyControl(blnKeyInit)

        With Me
            Me.lblTkosu.Text = "0"
            Me.lblTUkei.Text = "0"
        End With
        Call sub処理区分画面設定(genmMode)

        If Not blnKeyInit Then

            With Me
                If Not .pnlKey.Enabled Then .pnlKey.Enabled = True
                ' The department is re-enabled only when the configuration does not fix it.
                ' Otherwise the lock set in subInitDB stays.
                If gintIni処理店舗 = 99999 Then
                    If Not .txtOutTenpo.Enabled Then .txtOutTenpo.Enabled = True
                    If Not .cboOutTenpo.Enabled Then .cboOutTenpo.Enabled = True
                End If
                If Not .txtSDate.Enabled Then .txtSDate.Enabled = True


            End With
            mblnFkeyUse(F終了) = True
            mblnFkeyUse(F中止) = True
            mblnFkeyUse(F新規) = True
            mblnFkeyUse(F変更) = True
            mblnFkeyUse(F削除) = True
            mblnFkeyUse(F印刷) = False

            ' F11 is enabled only outside new mode, where the number comes from the reserved
            ' sequence.
            If genmMode = 処理Mode.新規 Then
                mblnFkeyUse(F検索) = False       '検索
            Else
                mblnFkeyUse(F検索) = True       '検索
            End If

            mblnFkeyUse(F実行) = False
            mblnFkeyUse(F担当) = True
            mblnFkeyUse(F設定) = False
            subFkey_Function()

            ' Setting MaxMRows to 0 leaves the grid with no rows. sub新規表入力 tests for this before
            ' it creates the first input row.
            If 0 < Me.mrsMEISAI.MaxMRows Then
                Me.mrsMEISAI.Clear()
                Me.mrsMEISAI.MaxMRows = 0
            End If
        End If
        mblnChk_Cancel = False

    End Sub


#End Region


    ''' <summary>
    ''' KeyPreview is set in subInit_HeadPanel, so the form sees keys before the focused control. F1
    ''' to F24 become slot numbers 1 to 24 and are passed to the panel's check; for example F12
    ''' gives 12.
    ''' </summary>
    Private Sub frmYD0431_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        With Me
            Select Case e.KeyCode
                ' Holding Shift switches the panel to display 2. KeyUp restores display 1.
                Case Keys.ShiftKey

                    CntFP.cntsubFP_Disp(2)

                    'FUNCKEY
                Case Keys.F1 To Keys.F24
                    CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)

                Case Keys.Up
                    ' Up moves focus backwards, except from the department field and from the
                    ' grid. blnFlgUpKey is True only while that move runs.
                    If Not (Me.ActiveControl Is .txtOutTenpo) And Not (Me.ActiveControl Is .mrsMEISAI) Then
                        blnFlgUpKey = True
                        Me.SelectNextControl(Me.ActiveControl, False, True, True, True)

                    End If
                    blnFlgUpKey = False
                Case Keys.Down
                    ' Down moves focus forwards, except from the grid and from the date field.
                    If Not ((Me.ActiveControl Is .mrsMEISAI) Or (Me.ActiveControl Is .txtSDate)) Then
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                    End If
                Case Keys.PageUp
                Case Keys.PageDown


                Case Else
                    '何もしない
            End Select
        End With
    End Sub

    Private Sub frmYD0431_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Select Case e.KeyCode
            Case Keys.ShiftKey
                CntFP.cntsubFP_Disp(1)
            Case Else
                'なにもしない
        End Select
    End Sub


#Region "Fkey 処理 "
    'ファンクションキーマウスUP・DOWN処理

    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse

        ' On mouse down over 終了, 中止 or 担当, this switches off both the NnsTextBox exit check and
        ' this form's own checks. Leaving an invalid field to press one of these buttons then does
        ' not block it. Mouse up turns both checks back on.
        If e = False Then                           'マウス・アップ
            mblnChk_Cancel = False
            NnsTextBox.NnsTextBox.NnsExitCheckSh = True
        ElseIf (intI = F終了) Or (intI = F中止) Or (intI = F担当) Then
            NnsTextBox.NnsTextBox.NnsExitCheckSh = False
            mblnChk_Cancel = True
        End If
    End Sub

    'ファンクションキーボタンダウン処理
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        ' Handles a function-key slot chosen by key or by mouse. The slot numbers are the
        ' constants declared above.
        Select Case e
            Case F終了
                Me.Close()

            Case F中止
                ' Discards the slip in progress without leaving the current mode. In new mode the
                ' reserved number is put back, because the reset may have replaced the field's
                ' text with its initial value.
                sub画面初期化(False)

                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                If genmMode = 処理Mode.新規 Then
                    txtDenp.Text = mintNewDenp.ToString
                End If
                subSetFocus_KeyControl()

            Case F新規 '新規
                ' Returns to new mode, with every key field forced to its default and the reserved
                ' number shown again.
                subInit_KeyControl(True)

                txtDenp.Text = mintNewDenp.ToString

                genmMode = 処理Mode.新規
                sub処理区分画面設定(genmMode)
                mblnFkeyUse(F検索) = False       '検索

                subFkey_Function()
                subSetFocus_KeyControl()

            Case F変更 '変更
                Dim frmP As FrmPassWard.frmPassW = Nothing
                ' The password dialog appears only when gintIni伝票変更Pass is above zero. OrElse
                ' keeps frmP from being read when it was never created.
                If 0 < gintIni伝票変更Pass Then
                    frmP = New FrmPassWard.frmPassW
                    frmP.ShowDialog()
                End If

                If 0 = gintIni伝票変更Pass _
                    OrElse frmP.DialogResult = DialogResult.Yes Then

                    genmMode = 処理Mode.変更 '変更
                    sub処理区分画面設定(genmMode)
                    mblnFkeyUse(F検索) = True

                    subFkey_Function()
                    subSetFocus_KeyControl()

                End If

            Case F削除
                Dim frmP As FrmPassWard.frmPassW = Nothing
                ' The same password gate as 変更, using the delete setting.
                If 0 < gintIni伝票削除Pass Then
                    frmP = New FrmPassWard.frmPassW
                    frmP.ShowDialog()
                End If

                If 0 = gintIni伝票削除Pass _
                    OrElse frmP.DialogResult = DialogResult.Yes Then

                    genmMode = 処理Mode.削除 '　削除
                    sub処理区分画面設定(genmMode)
                    mblnFkeyUse(F検索) = True

                    subFkey_Function()
                    subSetFocus_KeyControl()

                End If

            Case F印刷

            Case F検索


                ' Search applies only in change and delete mode. After the dialog has loaded the
                ' key into gobjIDOTZ, the data is read and shown. Focus then goes to the
                ' configured key field even if the read fails.
                If genmMode = 処理Mode.変更 _
                    Or genmMode = 処理Mode.削除 Then

                    If fnc検索_FrmDENP_GET() Then

                        If gobjIDOTZ.FncIdotz_DATA_Get() Then
                            sub表示_1伝票()
                        End If
                        subSetFocus_KeyControl()
                    End If

                End If

            Case F実行  '実行
                ' Ignores a repeat while the previous run has not returned.
                If mblnDoubleAction Then Return

                If Me.fnc実行処理(genmMode) Then

                    ' After a successful new registration, a fresh number is reserved so the next
                    ' slip does not reuse it.
                    If genmMode = 処理Mode.新規 Then
                        gobjCommDB.pfcGetIdotzSEQ_999()
                        mintNewDenp = gobjCommDB.mintIdotzSEQ_999
                        txtDenp.Text = mintNewDenp.ToString
                    End If

                    sub画面初期化(False)
                    ' Keeps the result message in the function panel. The next key-field GotFocus
                    ' sees this flag, clears it and skips writing its guide text.
                    gblnFlgGuidMsg残す = True
                    subSetFocus_KeyControl()

                End If
                mblnDoubleAction = False

            Case F担当

                ' -14 tells fnc検索ByMasterGet to put the chosen code in the header and run the
                ' password-checked staff change.
                mblnChk_Cancel = False
                Me.fnc検索ByMasterGet(-14, Nothing)

                CntFP.cntsubFP_Disp(1)

            Case F設定  '設定
                ' When the settings dialog returns Yes, the definition is written back to the XML
                ' file and read again, so layout, tab order and visibility take effect. The key
                ' fields are then forced to their defaults.
                Dim frm設定 As New frmYD0431_設定
                frm設定.ShowDialog()
                If frm設定.DialogResult = DialogResult.Yes Then
                    subSaveMyXML()

                    subXml_画面定義_Read()
                    subXml_to_項目Data()
                    sub画面項目セット処理()

                    sub画面初期化(True)
                End If

                frm設定 = Nothing

                CntFP.cntsubFP_Disp(1)
                subSetFocus_KeyControl()


        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Writes the five field records from gudt項目Data into mXml画面定義, each flattened by fncMake1Line,
    ''' and serialises the result over the XML file. The title and printer are written as they were
    ''' last read. Both writer and reader use the system default encoding.
    ''' </summary>
    Private Sub subSaveMyXML()
        Dim strSavePath As String
        Dim fnsSAVE_XML As StreamWriter
        Dim objXmlSerializer As XmlSerializer


        strSavePath = gstrAPL_PATH & C_FILE_MyXML


        fnsSAVE_XML = New StreamWriter(strSavePath, False, Encoding.Default)
        objXmlSerializer = New XmlSerializer(GetType(XmlData))

        With mXml画面定義
            .Xml店舗 = fncMake1Line(gudt項目Data(2))
            .Xml担当者 = fncMake1Line(gudt項目Data(3))
            .Xml備考 = fncMake1Line(gudt項目Data(4))
            .Xml処理日付 = fncMake1Line(gudt項目Data(5))
            .Xml伝票番号 = fncMake1Line(gudt項目Data(6))
        End With

        objXmlSerializer.Serialize(fnsSAVE_XML, mXml画面定義)
        fnsSAVE_XML.Close()

    End Sub


    ''' <summary>
    ''' Recolours the form and panels and sets the mode label. New mode disables the slip-number
    ''' field because the number is reserved. Change and delete enable it, and blank it if it still
    ''' shows the reserved number, so the user types the slip to open. Delete also makes the grid
    ''' read-only.
    ''' </summary>
    Private Sub sub処理区分画面設定(ByVal enmMode As 処理Mode)


        Select Case enmMode
            Case 処理Mode.新規

                Me.BackColor = gcolB新規

                Me.pnlKey.BackColor = gcolB新規
                Me.pnlTAIL.BackColor = gcolB新規

                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = gcolF新規
                Me.lbl処理区分.Text = gstr新規処理
                mrsMEISAI.EditType = GrapeCity.Win.ElTabelle.EditType.AlwaysEdit

                If Me.txtDenp.Enabled Then Me.txtDenp.Enabled = False

            Case 処理Mode.変更

                Me.BackColor = gcolB変更

                Me.pnlKey.BackColor = gcolB変更
                Me.pnlTAIL.BackColor = gcolB変更

                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = gcolF変更
                Me.lbl処理区分.Text = gstr変更処理
                mrsMEISAI.EditType = GrapeCity.Win.ElTabelle.EditType.AlwaysEdit

                If Not Me.txtDenp.Enabled Then Me.txtDenp.Enabled = True
                If Me.txtDenp.Text = mintNewDenp.ToString Then
                    Me.txtDenp.Text = ""
                End If

            Case 処理Mode.削除

                Me.BackColor = gcolB削除

                Me.pnlKey.BackColor = gcolB削除
                Me.pnlTAIL.BackColor = gcolB削除

                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = gcolF削除
                Me.lbl処理区分.Text = gstr削除処理
                mrsMEISAI.EditType = GrapeCity.Win.ElTabelle.EditType.ReadOnly

                If Not Me.txtDenp.Enabled Then Me.txtDenp.Enabled = True
                If Me.txtDenp.Text = mintNewDenp.ToString Then
                    Me.txtDenp.Text = ""
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Used once a slip is open for editing. Both branches leave only 中止 and 実行 enabled, so the
    ''' mode cannot be switched in the middle of a slip, and then push the result to the panel.
    ''' </summary>
    Private Sub sub処理区分Fkey設定(ByVal enmMode As 処理Mode)

        Select Case enmMode
            Case 処理Mode.新規
                mblnFkeyUse(F終了) = False       '終了
                mblnFkeyUse(F中止) = True
                mblnFkeyUse(F新規) = False      '新規
                mblnFkeyUse(F変更) = False
                mblnFkeyUse(F削除) = False
                mblnFkeyUse(F印刷) = False
                mblnFkeyUse(F検索) = False       '検索
                mblnFkeyUse(F実行) = True       '実行

                mblnFkeyUse(F担当) = False
                mblnFkeyUse(F設定) = False

            Case 処理Mode.変更, 処理Mode.削除
                mblnFkeyUse(F終了) = False       '終了
                mblnFkeyUse(F中止) = True
                mblnFkeyUse(F新規) = False      '新規
                mblnFkeyUse(F変更) = False
                mblnFkeyUse(F削除) = False
                mblnFkeyUse(F印刷) = False
                mblnFkeyUse(F検索) = False       '検索
                mblnFkeyUse(F実行) = True       '実行

                mblnFkeyUse(F担当) = False
                mblnFkeyUse(F設定) = False


        End Select

        subFkey_Function()

    End Sub
    ''' <summary>
    ''' Checks the staff code in header slot 8 against the staff master. With blnCheck False any
    ''' registered code is accepted; with True, the user is asked for the password when the staff
    ''' record has one other than 0. A wrong password or an unknown code opens the staff search with
    ''' -14, which calls back into this routine with True. Nothing is checked while mblnChk_Cancel
    ''' is True, but the header is redrawn and the flag cleared in every case.
    ''' </summary>
    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)
        Dim intMaster As Integer = -14
        Dim strMsg As String
        Dim lngTANTO As Long
        Dim blnRet As Boolean

        mblnERR_On = True
        If Not mblnChk_Cancel Then

            With Me.CntHP  '担当者
                lngTANTO = CLng(.mcntHP_NAME(8))

                gobjTanto.mintKAISYA = gintIni会社
                gobjTanto.mlngCD = lngTANTO
                blnRet = gobjTanto.fncTANTO_Check()

                If blnRet Then
                    If Not blnCheck Then
                        Call subTANTO_OK(lngTANTO)
                    ElseIf gobjTanto.mintPassWord = 0 Then
                        Call subTANTO_OK(lngTANTO)
                    Else
                        gobjPassWord.ShowDialog()
                        If gobjTanto.mintPassWord = gobjPassWord.mintPassWord Then
                            Call subTANTO_OK(lngTANTO)
                        Else
                            strMsg = "パスワードが違います。担当者入力できません"
                            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            mblnERR_On = True
                            Me.fnc検索ByMasterGet(intMaster, Nothing)
                        End If
                    End If
                Else
                    .mcntHP_NAME(9) = "担当者未登録"
                    mblnERR_On = True
                    Me.fnc検索ByMasterGet(intMaster, Nothing)
                End If
            End With
        End If
        CntHP.mcntHP_Disp()

        mblnChk_Cancel = False
    End Sub

    ''' <summary>
    ''' Accepts a staff member. The header shows the code with five digits (42 becomes 00042)
    ''' together with the name. The global login staff and level are updated for later checks and
    ''' for saving at close.
    ''' </summary>
    Private Sub subTANTO_OK(ByVal lngTANTO As Long)
        With Me.CntHP  '担当者
            .mcntHP_NAME(8) = Format$(lngTANTO, "00000")
            .mcntHP_NAME(9) = gobjTanto.mstrTANTO_Name
        End With
        glngIni担当者 = lngTANTO
        gintIni担当Level = gobjTanto.mintLevel

        mblnERR_On = False
    End Sub

#Region "実行処理 関数"

    ''' <summary>
    ''' Validates, confirms and writes the slip. It returns False with a message in three cases:
    ''' only the empty input row is present, the header check fails outside delete mode, or in new
    ''' mode a slip with the same full key already exists. If gblnIni実行chk is set, a Yes/No
    ''' confirmation follows. The grid is then copied into gobjIDOTZ and the insert, update or
    ''' delete routine for the mode runs; its result is returned and shown.
    ''' </summary>
    Private Function fnc実行処理(ByVal enmMode As 処理Mode) As Boolean
        Dim strMsg As String = ""
        Dim strMsg_M As String = ""
        Dim blnRet As Boolean
        Dim blnRtnGuide As DialogResult

        ' The caller clears this after return, including after each early return below.
        mblnDoubleAction = True

        '入力チェック
        If Me.mrsMEISAI.MaxMRows = 1 Then
            strMsg = "データが完全に入力されていません。 処理を中止します。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Return False
        End If

        ' Delete skips the header checks, because sub表示_1伝票 disabled the key fields when it loaded
        ' the slip.
        If enmMode <> 処理Mode.削除 Then
            If Not fncCheck_HeddaKeyValue() Then Return False
        End If

        If enmMode = 処理Mode.新規 Then
            ' True compares the full key, with the date also used as the slip date. Any existing
            ' match blocks a new registration.
            If 0 < fncGetDenpCount(True) Then
                strMsg = "既にこの伝票はあります。 新規登録処理を中止します。"
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If

        If gblnIni実行chk Then
            Select Case enmMode
                Case 処理Mode.新規
                    strMsg_M = "　新規登録処理　"
                Case 処理Mode.変更
                    strMsg_M = "　変更登録処理　"
                Case 処理Mode.削除
                    strMsg_M = "　削除処理　"
            End Select

            strMsg = strMsg_M & "を実行してもいよろしいですか？　"
            blnRtnGuide = MessageBox.Show(strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If blnRtnGuide = DialogResult.No Then Return False

        End If
        '------------------------------------------------------
        ' 更新実行
        '------------------------------------------------------
        Me.Cursor = Cursors.WaitCursor
        CntFP.mcntFPstrMsg = strMsg_M & " 実行中・・・"
        CntFP.cntsubFP_Disp(5)
        Me.CntFP.Refresh()

        If fncMake振替Data(genmMode) < 0 Then
            strMsg = "セット商品の該当バラ商品の登録がありません。 処理を中止します。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)
            Me.Cursor = Cursors.Default

            Return False
        End If

        'gudtIDOHED　アドレスセット処理

        With gobjIDOTZ
            ' mintM_udt_Max is the last used index of mudtM. For example, two lines plus the input
            ' row give MaxMRows 3, so mudtM holds entries 0 to 2 and entries 1 and 2 carry the
            ' lines. mudtMB was cut to one element, so its max is 0, and mintM_Raed_Max takes
            ' gintReadMax from the last slip displayed.
            .mintTNMTNO = gintIni端末
            .mlngTANTO = CLng(txtTanto.Text)
            .mintKaisya = gintIni会社
            .mstrPGMID = gstrPGMID

            .mintM_udt_Max = Me.mrsMEISAI.MaxMRows - 1
            .mintMB_udt_Max = .mudtMB.Length - 1
            .mintM_Raed_Max = gintReadMax
        End With

        Select Case enmMode
            Case 処理Mode.新規
                blnRet = gobjIDOTZ.FncIdotz_Insert_Syori()
                strMsg = "伝票番号 :    " & txtDenp.Text & " を新規登録しました。"

            Case 処理Mode.変更
                blnRet = gobjIDOTZ.FncIdotz_Update_Syori()
                strMsg = "伝票番号 :    " & txtDenp.Text & " を変更登録しました。"
            Case 処理Mode.削除
                blnRet = gobjIDOTZ.FncIdotz_Delete_Syori()
                strMsg = "伝票番号 :    " & txtDenp.Text & " を削除しました。"
        End Select


        If blnRet = True Then
            CntFP.mcntFPstrMsg = strMsg
            CntFP.cntsubFP_Disp(5)
        Else
            strMsg = "伝票番号 : " & txtDenp.Text & " の登録(削除)に失敗しました。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)

        End If

        Me.Cursor = Cursors.Default

        Return blnRet

    End Function

#End Region

#Region "Form 初期化 アドレスセット関数"
    ''' <summary>
    ''' Flattens one field record into the comma-separated form that sub各項目定義変換処理 splits again.
    ''' Numbers are zero-padded to four digits, focus to five, and the initial value is
    ''' right-aligned in eight characters. For example, name 店舗, level 1, init 0, index 2, tab stop
    ''' 1, focus 0 and initial value 0 give 店舗,0001,0000,0002,0001,00000,       0, followed by the
    ''' two memos. A comma inside the name or a memo would shift the fields when the record is read
    ''' back.
    ''' </summary>
    Private Function fncMake1Line(ByVal udt項目Data As 項目) As String
        Dim strLine As String

        strLine = udt項目Data.strName
        strLine &= "," & Format$(udt項目Data.intLevel, "0000")
        strLine &= "," & Format$(udt項目Data.intInit, "0000")
        strLine &= "," & Format$(udt項目Data.intIndex, "0000")
        strLine &= "," & Format$(udt項目Data.intTabStop, "0000")
        strLine &= "," & Format$(udt項目Data.intFocus, "00000")
        strLine &= "," & udt項目Data.strNewSet.PadLeft(8)
        strLine &= "," & udt項目Data.strMemo1
        strLine &= "," & udt項目Data.strMemo2

        Return strLine

    End Function

    ''' <summary>
    ''' Fills header slots 0 to 8, fixes the window behaviour and links the five key controls in
    ''' both directions. Each control's Tag holds its KeyCtrl index, which HeddaControl_GotFocus
    ''' uses to find the guide text. mctrlKey maps the index back to the control.
    ''' </summary>
    Private Sub subInit_HeadPanel()

        With Me.CntHP
            .mcntHP_Init()

            .mcntHP_NAME(0) = mXml画面定義.XmlTitle        'title
            .mcntHP_NAME(1) = gstrName      'ﾕｰｻﾞｰ名
            .mcntHP_NAME(2) = gstrVER       '現在のVer
            .mcntHP_NAME(3) = "部署番号:"
            .mcntHP_NAME(4) = gintIni店舗.ToString
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = gintIni端末.ToString

            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = glngIni担当者.ToString
        End With

        With Me
            .MaximizeBox = False                'Windowｻｲｽﾞ最大化　無効
            .MinimizeBox = False                'Windowｻｲｽﾞ最小化　無効

            .ControlBox = False
            .StartPosition = FormStartPosition.CenterScreen
            ' Lets frmYD0431_KeyDown see keys before the focused control; the function keys and
            ' arrow navigation depend on this.
            .KeyPreview = True
            ' The window caption is the program id followed by the title with its spaces removed.
            .Text = "YD0431" & Replace(.CntHP.mcntHP_NAME(0), " ", "")

            .lbl処理区分.BorderStyle = BorderStyle.None
        End With


        With Me
            .txtOutTenpo.Tag = KeyCtrl.店舗
            .txtTanto.Tag = KeyCtrl.担当者
            .txtBiko.Tag = KeyCtrl.備考
            .txtSDate.Tag = KeyCtrl.処理日付
            .txtDenp.Tag = KeyCtrl.伝票番号

            mctrlKey(KeyCtrl.店舗) = .txtOutTenpo
            mctrlKey(KeyCtrl.担当者) = .txtTanto
            mctrlKey(KeyCtrl.備考) = .txtBiko
            mctrlKey(KeyCtrl.処理日付) = .txtSDate
            mctrlKey(KeyCtrl.伝票番号) = .txtDenp

        End With

    End Sub

    ''' <summary>
    ''' Sets the label, caption and colours of each used slot and its default enabled state. Of the
    ''' slots set here, only shift, 終了 and 担当 start enabled. The loop then copies slots 1 to 24 back
    ''' into the ByRef array, so mblnFkeyUse starts equal to the panel.
    ''' </summary>
    Private Sub subInit_FuncPanel(ByRef blnFkeyUse() As Boolean)
        Dim intI As Integer

        With CntFP
            .mcntFP_Init()
            .mcntFPintF_FUNC(0) = True             'shift

            .mcntFPintF_FUNC(F終了) = True
            .mcntFPstrL_NAME(F終了) = "F1"
            .mcntFPstrB_NAME(F終了) = "終了"
            .mcntFPcolBColor(F終了) = Color.LightCoral
            .mcntFPcolFColor(F終了) = Color.Black


            .mcntFPintF_FUNC(F中止) = False
            .mcntFPstrL_NAME(F中止) = "F3"
            .mcntFPstrB_NAME(F中止) = "中止"
            .mcntFPcolBColor(F中止) = Color.LightPink
            .mcntFPcolFColor(F中止) = Color.Red

            .mcntFPintF_FUNC(Fフリー) = False
            .mcntFPstrL_NAME(Fフリー) = "F5"
            .mcntFPstrB_NAME(Fフリー) = ""
            .mcntFPcolBColor(Fフリー) = gcolBフリー
            .mcntFPcolFColor(Fフリー) = gcolFフリー

            .mcntFPintF_FUNC(F新規) = False
            .mcntFPstrL_NAME(F新規) = "F6"
            .mcntFPstrB_NAME(F新規) = "新規"
            .mcntFPcolBColor(F新規) = gcolB新規
            .mcntFPcolFColor(F新規) = gcolF新規

            .mcntFPintF_FUNC(F変更) = False
            .mcntFPstrL_NAME(F変更) = "F7"
            .mcntFPstrB_NAME(F変更) = "変更"
            .mcntFPcolBColor(F変更) = gcolB変更
            .mcntFPcolFColor(F変更) = gcolF変更

            .mcntFPintF_FUNC(F削除) = False
            .mcntFPstrL_NAME(F削除) = "F8"
            .mcntFPstrB_NAME(F削除) = "削除"
            .mcntFPcolBColor(F削除) = gcolB削除
            .mcntFPcolFColor(F削除) = gcolF削除

            .mcntFPintF_FUNC(F印刷) = False
            .mcntFPstrL_NAME(F印刷) = "F9"
            .mcntFPstrB_NAME(F印刷) = "印刷"
            .mcntFPcolBColor(F印刷) = gcolB印字
            .mcntFPcolFColor(F印刷) = gcolF印字

            .mcntFPintF_FUNC(F検索) = False
            .mcntFPstrL_NAME(F検索) = "F11"
            .mcntFPstrB_NAME(F検索) = "検索"
            .mcntFPcolBColor(F検索) = Color.LightGray
            .mcntFPcolFColor(F検索) = Color.Black

            .mcntFPintF_FUNC(F実行) = False
            .mcntFPstrL_NAME(F実行) = "F12"
            .mcntFPstrB_NAME(F実行) = "実行"
            .mcntFPcolBColor(F実行) = Color.WhiteSmoke
            .mcntFPcolFColor(F実行) = Color.DarkGreen

            .mcntFPintF_FUNC(F担当) = True
            .mcntFPstrL_NAME(F担当) = "F1 "
            .mcntFPstrB_NAME(F担当) = "担当者"
            .mcntFPcolBColor(F担当) = Color.LightGray
            .mcntFPcolFColor(F担当) = Color.Black

            .mcntFPintF_FUNC(F設定) = False     '設定
            .mcntFPstrL_NAME(F設定) = "F5 "
            .mcntFPstrB_NAME(F設定) = "設定"
            .mcntFPcolBColor(F設定) = Color.LightGray
            .mcntFPcolFColor(F設定) = Color.Black

            For intI = 1 To 24
                blnFkeyUse(intI) = .mcntFPintF_FUNC(intI)
            Next intI
        End With
    End Sub

    ''' <summary>
    ''' Grid settings: alternating row colours, Enter moves to the next cell, arrows leave the grid,
    ''' and users cannot add rows, because rows are added only by code. The account column's
    ''' horizontal span is recorded for mrsMEISAI_DoubleClick: it runs from the row header width to
    ''' that width plus the first column header's width.
    ''' </summary>
    Private Sub subSet_MrsPropaty()

        With mrsMEISAI
            .AlternateMRowColor = True
            .MRowColorPattern = New Color() {Color.White, Color.FromArgb(192, 255, 255)}

            .Shortcuts.Add(Keys.Enter, New MKeyAction() {MKeyAction.EditNextRowCell})

            .Shortcuts.Add(Keys.F4, New Integer() {-1})
            .KeepHighlighted = False
            .EditType = EditType.AlwaysEdit

            .HighlightEditText = True
            .ExitOnArrows = True
            .AllowUserToAddMRows = False
            mintPosX1_mrsKAMOKU = .RowHeaders.GetColumnWidth(0)
            mintPosX2_mrsKAMOKU = mintPosX1_mrsKAMOKU + .ColumnHeaders(0, 0).Size.Width
        End With

    End Sub
#End Region


#Region "XML 読込み処理 関数"

    ''' <summary>
    ''' Deserialises the screen definition, converts it into gudt項目Data and applies it to the
    ''' controls. Any failure inside the Try, such as bad XML or a field string with fewer than nine
    ''' items, shows a message and ends the application.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        Dim strXmlPath As String
        Dim xmlStreamReader As StreamReader
        Dim objXmlSerializer As XmlSerializer

        strXmlPath = gstrAPL_PATH & C_FILE_MyXML
        objXmlSerializer = New XmlSerializer(GetType(XmlData))
        xmlStreamReader = New StreamReader(strXmlPath, System.Text.Encoding.Default)

        Try
            'XMLファイル読込　逆シリアル化----------------------------------------------
            mXml画面定義 = CType(objXmlSerializer.Deserialize(xmlStreamReader), XmlData)
            xmlStreamReader.Close()

            '-------------------------------------------------------------------------------------
            subXml_to_項目Data()
            sub画面項目セット処理()

        Catch ex As Exception
            xmlStreamReader.Close()
            Dim strMsg As String = "運用設定情報の取得エラー" & vbCrLf &
                                     "プログラムを終了します"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End
        End Try
    End Sub

    ''' <summary>
    ''' Title and printer go to records 0 and 1, and the five field strings go to records 2 to 6 in
    ''' header order. subSet画面項目属性, subInit_KeyControl and the other routines read these records
    ''' through KeyCtrl values, so those values have to equal these indexes.
    ''' </summary>
    Private Sub subXml_to_項目Data()

        gudt項目Data(0).strName = mXml画面定義.XmlTitle
        gudt項目Data(1).strName = mXml画面定義.XmlMyPrinter

        Dim strXmlDatas() As String

        strXmlDatas = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strXmlDatas, 2)
        strXmlDatas = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strXmlDatas, 3)
        strXmlDatas = Split(mXml画面定義.Xml備考, ",")
        Call sub各項目定義変換処理(strXmlDatas, 4)
        strXmlDatas = Split(mXml画面定義.Xml処理日付, ",")
        Call sub各項目定義変換処理(strXmlDatas, 5)
        strXmlDatas = Split(mXml画面定義.Xml伝票番号, ",")
        Call sub各項目定義変換処理(strXmlDatas, 6)


    End Sub

    ''' <summary>
    ''' Parses one record. Items 1 to 5 must convert with CInt, and Trim removes the padding that
    ''' fncMake1Line added to the initial value.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData As String(), ByVal intI As Integer)
        With gudt項目Data(intI)
            .strName = strData(0)
            .intLevel = CInt(strData(1))
            .intInit = CInt(strData(2))
            .intIndex = CInt(strData(3))
            .intTabStop = CInt(strData(4))
            .intFocus = CInt(strData(5))
            .strNewSet = strData(6).Trim()
            .strMemo1 = strData(7).Trim().TrimEnd()
            .strMemo2 = strData(8).TrimEnd()

        End With
    End Sub

    Private Sub sub画面項目セット処理()

        With Me
            Call subSet画面項目属性(KeyCtrl.店舗, .lblOutTenpoCD, .txtOutTenpo, .lblOutTenpoNM)
            Call subSet画面項目属性(KeyCtrl.担当者, .lblTantoCD, .txtTanto, .lblTantoNM)
            Call subSet画面項目属性(KeyCtrl.備考, .lblBiko, .txtBiko)
            Call subSet画面項目属性(KeyCtrl.処理日付, .lblSDate, .txtSDate) '処理日付
            Call subSet画面項目属性(KeyCtrl.伝票番号, .lblDenp, .txtDenp)

        End With
    End Sub

    ''' <summary>
    ''' Hides all three controls first and shows them again only when the record's level is above
    ''' zero and at least the terminal level or the staff level. For example, level 3 with terminal
    ''' level 5 and staff level 2 is shown, because 3 &gt;= 2; level 0 always stays hidden. Shown
    ''' fields take their label text, tab index and tab stop from the record.
    ''' </summary>
    Private Sub subSet画面項目属性(ByVal intI As Integer, ByVal lbl項目名 As Label,
                              ByVal NnsTxt As Control, Optional ByVal lblコメント As Label = Nothing)

        If lbl項目名 IsNot Nothing Then lbl項目名.Visible = False
        NnsTxt.Visible = False
        If lblコメント IsNot Nothing Then lblコメント.Visible = False

        With gudt項目Data(intI)
            If (0 < .intLevel) AndAlso ((.intLevel >= gintIni端末Level) Or
                                        (.intLevel >= gintIni担当Level)) Then

                If lbl項目名 IsNot Nothing Then lbl項目名.Visible = True
                NnsTxt.Visible = True

                If lbl項目名 IsNot Nothing Then lbl項目名.Text = Trim(.strName)
                NnsTxt.TabIndex = .intIndex
                NnsTxt.TabStop = (.intTabStop <> 0)

                If lblコメント IsNot Nothing Then lblコメント.Visible = True
            End If
        End With

    End Sub

#End Region

    ''' <summary>
    ''' In change or delete mode, Enter on the slip number checks the department, date and number.
    ''' It then looks the slip up without the date as slip date and shows it if exactly one matches.
    ''' New mode ignores Enter here because the number is reserved.
    ''' </summary>
    Private Sub txtDenp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDenp.KeyDown
        Dim strMsg As String = ""

        If Not e.KeyCode = Keys.Enter Then Exit Sub

        Select Case genmMode
            Case 処理Mode.新規
            Case 処理Mode.変更, 処理Mode.削除
                '伝票番号入力チェック

                If Not fncCheck_HeddaKey検索() Then Exit Sub

                If fncGet_1伝票(False) Then
                    sub表示_1伝票()
                End If

        End Select


    End Sub

    ''' <summary>
    ''' Starts line entry for a new slip. It runs the header check and a duplicate check on the full
    ''' key, then locks the department. If the grid is empty, it gets its first input row marked *.
    ''' Only 中止 and 実行 stay enabled, and the first cell becomes active.
    ''' </summary>
    Private Sub sub新規表入力()

        If Not fncCheck_HeddaKeyValue() Then Exit Sub

        Dim strMsg As String

        If 0 < fncGetDenpCount(True) Then
            strMsg = "既にこの伝票はあります。 処理を中止します。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        With Me
            .txtOutTenpo.Enabled = False
            .cboOutTenpo.Enabled = False
        End With

        'HOME
        If Me.mrsMEISAI.MaxMRows = 0 Then
            Me.mrsMEISAI.MaxMRows = 1
            Me.mrsMEISAI.RowHeaders(0, 0, 0).Caption = "*"
        End If
        'FUNC
        Me.sub処理区分Fkey設定(genmMode)

        Me.mrsMEISAI.Focus()
        ' Moving to the last cell and back to the first leaves the cursor on the grid's first
        ' cell.
        Me.mrsMEISAI.KeyAction(MKeyAction.LastCell)
        Me.mrsMEISAI.KeyAction(MKeyAction.FirstCell)
    End Sub
#Region "科目 処理 "
    Private Sub txtOutTenpo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOutTenpo.Validated
        ' fncGetNM_MyTable returns 未登録 for an unknown code; the checks elsewhere compare against
        ' that text.
        lblOutTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtOutTenpo.Text))
        lblOutTenpoNM.Refresh()
    End Sub

    Private Sub txtTanto_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTanto.Validated
        lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
        lblTantoNM.Refresh()
    End Sub

    Private Function fncGetNM(ByVal bln未登録_許可 As Boolean,
                              ByVal sender As Object,
                              ByRef strNM As String, ByVal dtb As DataTable) As Integer

        Dim obj入力 As NnsTextBox.NnsTextBox = CType(sender, NnsTextBox.NnsTextBox)
        Dim objNewValue As Object
        Dim strMsg As String = ""

        Dim intRet As Integer = 0

        mblnERR_On = True
        If mblnChk_Cancel Or obj入力.NnsErrValue Then
        ElseIf obj入力.Text = "" Then
            obj入力.Focus()
            mblnERR_On = True
        Else
            ' ----------------------------------------------------------
            objNewValue = obj入力.Text
            strMsg = fncGetNM_MyTable(dtb, objNewValue)

            If strMsg <> "未登録" Then
                obj入力.Text = objNewValue.ToString

                mblnERR_On = False

                strNM = strMsg
                intRet = 1
            Else
                intRet = -1
                If bln未登録_許可 Then
                    mblnERR_On = False
                Else
                    obj入力.SelectAll()
                    obj入力.Focus()
                    mblnERR_On = True
                End If
            End If
        End If

        mblnChk_Cancel = False

        Return intRet

    End Function

    ''' <summary>
    ''' Fills each key field whose record has intInit above zero, or every field when bln初期化 is
    ''' True. The department gets the fixed department when one is configured (not 99999), otherwise
    ''' the terminal's. Staff gets the login staff, and the other fields get the record's initial
    ''' text. mblnChk_Cancel is held True while the text is set.
    ''' </summary>
    Private Sub subInit_KeyControl(ByVal bln初期化 As Boolean)
        Dim intI As Integer

        For intI = KeyCtrl.店舗 To KeyCtrl.伝票番号
            If (0 < gudt項目Data(intI).intInit) _
                Or (bln初期化) Then

                mblnChk_Cancel = True
                Select Case intI
                    Case KeyCtrl.店舗
                        If gintIni処理店舗 <> 99999 Then
                            mctrlKey(intI).Text = gintIni処理店舗.ToString

                            lblOutTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)
                        Else
                            mctrlKey(intI).Text = gintIni店舗.ToString

                            lblOutTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni店舗)
                        End If
                    Case KeyCtrl.担当者
                        mctrlKey(intI).Text = glngIni担当者.ToString
                        lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, glngIni担当者)
                    Case Else
                        mctrlKey(intI).Text = gudt項目Data(intI).strNewSet
                End Select
            End If
        Next intI

        mblnChk_Cancel = False

    End Sub

    ''' <summary>
    ''' Focuses the first field from 担当者 to 伝票番号 whose record has intFocus above zero, falling back
    ''' to 担当者; the department lies outside this range. mblnChk_Cancel is True during the Focus
    ''' call, so leaving the previous field runs no checks.
    ''' </summary>
    Private Sub subSetFocus_KeyControl()
        Dim intI As Integer

        mblnChk_Cancel = True

        For intI = KeyCtrl.担当者 To KeyCtrl.伝票番号
            If 0 < gudt項目Data(intI).intFocus Then
                mctrlKey(intI).Focus()

                mblnChk_Cancel = False
                Exit Sub
            End If
        Next intI

        mctrlKey(KeyCtrl.担当者).Focus()

        mblnChk_Cancel = False
    End Sub

    ''' <summary>
    ''' Header check run before new entry and before saving. First, the first empty field among
    ''' department, staff, date and number gets a message and receives focus; the note is optional.
    ''' Next, the department and then the staff code must exist in their master tables. Finally, a
    ''' slip number of 0 fails without a message.
    ''' </summary>
    Private Function fncCheck_HeddaKeyValue() As Boolean

        Dim intI As Integer
        Dim strMsg As String = ""


        For intI = KeyCtrl.店舗 To KeyCtrl.伝票番号
            If intI = KeyCtrl.備考 Then Continue For

            If mctrlKey(intI).Text = "" Then

                Select Case intI
                    Case KeyCtrl.店舗
                        strMsg = "部署番号の入力がありません"

                    Case KeyCtrl.担当者
                        strMsg = "担当者の入力がありません"

                    Case KeyCtrl.処理日付
                        strMsg = "処理日の入力がありません"

                    Case KeyCtrl.伝票番号
                        strMsg = "伝票番号の入力がありません"

                End Select
                Exit For
            End If
        Next intI

        If strMsg <> "" Then
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' intI still holds the index at which the loop stopped, so focus goes to the empty
            ' field.
            mctrlKey(intI).Focus()
            Return False
        End If

        '----------------------------------------
        '  在庫部署登録チェック
        '------------------------------------------
        If fncGetNM_MyTable(gdtbTENPO, CInt(txtOutTenpo.Text)) = "未登録" Then
            strMsg = "部署番号の登録がありません"
            intI = KeyCtrl.店舗
        End If
        '----------------------------------------
        '  担当者登録チェック
        '-------------------------------------------
        If strMsg = "" Then
            If fncGetNM_MyTable(gdtbTANTO, CInt(txtTanto.Text)) = "未登録" Then
                strMsg = "担当者番号の登録がありません"
                intI = KeyCtrl.担当者
            End If
        End If

        If strMsg <> "" Then
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mctrlKey(intI).Focus()
            Return False
        End If

        If CInt(mctrlKey(KeyCtrl.伝票番号).Text.Trim) = 0 Then
            Return False
        End If

        Return True 'チェックOK
    End Function

    ''' <summary>
    ''' A lighter check used when looking a slip up. Staff and note are ignored. Department, date
    ''' and number count as missing whenever fncCheck_CLng gives 0 for them.
    ''' </summary>
    Private Function fncCheck_HeddaKey検索() As Boolean

        Dim intI As Integer
        Dim strMsg As String = ""


        For intI = KeyCtrl.店舗 To KeyCtrl.伝票番号
            If intI = KeyCtrl.備考 Then Continue For
            If intI = KeyCtrl.担当者 Then Continue For
            If fncCheck_CLng(mctrlKey(intI).Text) = 0L Then

                Select Case intI
                    Case KeyCtrl.店舗
                        strMsg = "部署番号の入力がありません"

                    Case KeyCtrl.処理日付
                        strMsg = "処理日の入力がありません"

                    Case KeyCtrl.伝票番号
                        strMsg = "伝票番号の入力がありません"

                End Select
                Exit For
            End If
        Next intI

        If strMsg <> "" Then
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mctrlKey(intI).Focus()
            Return False
        End If

        Return True 'チェックOK
    End Function

    ''' <summary>
    ''' Shows the focused field's guide text (strMemo1 of its record) in the function panel. When
    ''' gblnFlgGuidMsg残す was set after a successful 実行, this one focus change is skipped and the
    ''' flag is cleared, so the result message stays visible.
    ''' </summary>
    Private Sub HeddaControl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDenp.GotFocus, txtOutTenpo.GotFocus, txtBiko.GotFocus, txtSDate.GotFocus, txtTanto.GotFocus

        If gblnFlgGuidMsg残す Then
            gblnFlgGuidMsg残す = False
            Exit Sub
        End If

        Dim intCtrlIndex As Integer = CInt(CType(sender, Control).Tag)

        CntFP.mcntFPstrMsg = gudt項目Data(intCtrlIndex).strMemo1
        CntFP.cntsubFP_Disp(5)

    End Sub

    ''' <summary>
    ''' Home opens the department search, master 3, which also shows a store range from 0 to 999. A
    ''' chosen code is written to the field. -1 means the search was cancelled, and the name label
    ''' is refreshed from the existing text.
    ''' </summary>
    Private Sub txtOutTenpo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtOutTenpo.KeyDown
        Dim lngTenpo As Long

        If e.KeyCode = Keys.Home Then
            Dim intMaster As Integer = 3
            lngTenpo = Me.fnc検索ByMasterGet(intMaster, lblOutTenpoNM)
            If -1 < lngTenpo Then
                txtOutTenpo.Text = lngTenpo.ToString

            Else
                lblOutTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO,
                                  fncCheck_CInt(Me.txtOutTenpo.Text))

            End If
        End If
        lblOutTenpoNM.Refresh()
    End Sub

    ''' <summary>
    ''' A double-click on the field, or a click on its label, opens the same search, but only while
    ''' the department can be edited. A pick moves on to staff; a cancel returns to the department.
    ''' </summary>
    Private Sub txtOutTenpo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOutTenpo.DoubleClick, lblOutTenpoCD.Click
        Dim intMaster As Integer = 3
        Dim lngTenpo As Long

        If Me.txtOutTenpo.Enabled Then
            lngTenpo = Me.fnc検索ByMasterGet(intMaster, lblOutTenpoNM)
            If -1 < lngTenpo Then
                txtOutTenpo.Text = lngTenpo.ToString
                txtTanto.Focus()
            Else
                lblOutTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO,
                                    fncCheck_CInt(Me.txtOutTenpo.Text))

                txtOutTenpo.Focus()
            End If
            lblOutTenpoNM.Refresh()
        End If
    End Sub

#End Region


#Region "担当者部分処理 "
    ''' <summary>
    ''' Home opens the staff search with master 14. Because the number is positive, fnc検索ByMasterGet
    ''' only moves focus on and returns the code. It does not do the header update and password
    ''' check of -14.
    ''' </summary>
    Private Sub txtTanto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTanto.KeyDown
        Dim lngTANTO As Long
        If e.KeyCode = Keys.Home Then
            Dim intMaster As Integer = 14
            lngTANTO = Me.fnc検索ByMasterGet(intMaster, lblTantoNM)

            If -1 < lngTANTO Then
                txtTanto.Text = lngTANTO.ToString
            Else
                lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO,
                                  fncCheck_CInt(Me.txtTanto.Text))

            End If
            lblTantoNM.Refresh()
        End If
    End Sub

    Private Sub txtTanto_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTanto.DoubleClick, lblTantoCD.Click
        Dim intMaster As Integer = 14
        Dim lngTANTO As Long
        If Me.txtTanto.Enabled Then
            lngTANTO = Me.fnc検索ByMasterGet(intMaster, lblTantoNM)

            If -1 < lngTANTO Then
                txtTanto.Text = lngTANTO.ToString
                txtBiko.Focus()
            Else
                lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO,
                                  fncCheck_CInt(Me.txtTanto.Text))
                txtTanto.Focus()
            End If
            lblTantoNM.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Widens the combo by the name label's width while it is open; DropDownClosed takes the width
    ''' back.
    ''' </summary>
    Private Sub cboOutTenpo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOutTenpo.DropDown

        cboOutTenpo.Width += lblOutTenpoNM.Width
    End Sub

    Private Sub cboOutTenpo_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOutTenpo.DropDownClosed

        ' Only while widened: Mono raises DropDownClosed twice when a pick moves the focus.
        If cboOutTenpo.Width > lblOutTenpoNM.Width Then cboOutTenpo.Width -= lblOutTenpoNM.Width
        txtTanto.Focus()

    End Sub

    ''' <summary>
    ''' SelectedIndex is used as a row index into gdtbTENPO, so the combo items must be in the same
    ''' order as the table rows.
    ''' </summary>
    Private Sub cboOutTenpo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOutTenpo.SelectionChangeCommitted
        txtOutTenpo.Text = gdtbTENPO.Rows(cboOutTenpo.SelectedIndex).Item("CD").ToString
        lblOutTenpoNM.Text = gdtbTENPO.Rows(cboOutTenpo.SelectedIndex).Item("NM").ToString


        txtTanto.Focus()

    End Sub

    Private Sub cboTanto_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.DropDown
        cboTanto.Width += lblTantoNM.Width

    End Sub

    Private Sub cboTanto_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.DropDownClosed
        If cboTanto.Width > lblTantoNM.Width Then cboTanto.Width -= lblTantoNM.Width
        txtBiko.Focus()
    End Sub

    ''' <summary>
    ''' The same row-order rule applies between cboTanto and gdtbTANTO.
    ''' </summary>
    Private Sub cboTanto_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.SelectionChangeCommitted


        txtTanto.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex).Item("CD").ToString
        lblTantoNM.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex).Item("NM").ToString

        txtBiko.Focus()

    End Sub
#End Region


    ''' <summary>
    ''' Once a date is picked from the calendar, change and delete mode go straight to the slip
    ''' number; in new mode focus stays on the date.
    ''' </summary>
    Private Sub txtSDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSDate.DoubleClick
        subShowCalendar(sender)
        If My.Forms.mFrmMCalender.mblnOutFlag = True _
            AndAlso genmMode <> 処理Mode.新規 Then
            txtDenp.Focus()
        End If
    End Sub

    Private Sub lblSDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSDate.Click
        Call subShowCalendar(txtSDate)
        If My.Forms.mFrmMCalender.mblnOutFlag = True _
            AndAlso genmMode <> 処理Mode.新規 Then
            txtDenp.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Home opens the calendar, as a double-click does. In new mode, Enter starts line entry once
    ''' the text is a valid date; in other modes it moves to the slip number.
    ''' </summary>
    Private Sub txtSDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSDate.KeyDown
        If e.KeyCode = Keys.Home Then
            subShowCalendar(sender)
            If My.Forms.mFrmMCalender.mblnOutFlag = True Then
                If genmMode <> 処理Mode.新規 Then txtDenp.Focus()
            End If
        ElseIf e.KeyCode = Keys.Enter Then

            If genmMode = 処理Mode.新規 Then
                My.Application.DoEvents()        'txtDate_Validated 処理を完了させてから
                'txtDate_KeyDown　の処理をしないとガイドメッセージが残る。
                If IsDate(txtSDate.Text) Then
                    sub新規表入力()
                End If
            Else
                txtDenp.Focus()
            End If

        End If

    End Sub

#Region "ガイドメッセージ"
    ''' <summary>
    ''' A Click notification toggles the active row's chkDelete between 0 and 1 and recomputes the
    ''' totals, which leave out checked rows.
    ''' </summary>
    Private Sub mrsMEISAI_CellNotify(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.MCellNotifyEventArgs) Handles mrsMEISAI.CellNotify
        Dim intRow As Integer = mrsMEISAI.ActiveMRowIndex

        Select Case e.Name

            Case CellNotifyEvents.DoubleClick

            Case CellNotifyEvents.Click
                If CInt(mrsMEISAI(intRow, "chkDelete").Value) = 0 Then
                    mrsMEISAI(intRow, "chkDelete").Value = 1
                Else
                    mrsMEISAI(intRow, "chkDelete").Value = 0
                End If
                subTotal_Mrs()
        End Select

    End Sub

    ''' <summary>
    ''' Puts guidance for the cell being edited into the function panel. For chkDelete the wording
    ''' differs between not registering a line in new mode and deleting it in the other modes.
    ''' </summary>
    Private Sub mrsMEISAI_EnterEdit(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MEnterEditEventArgs) Handles mrsMEISAI.EnterEdit
        Dim strKey As String = mrsMEISAI.ActiveCellKey

        If strKey = "KAMOKU" Then
            CntFP.mcntFPstrMsg = "科目コードを入力して下さい。 Homeｷｰ 又は ﾀﾞﾌﾞﾙｸﾘｯｸで 科目一覧"

        ElseIf strKey = "KOSU" Then
            CntFP.mcntFPstrMsg = "数量を入力して下さい。"

        ElseIf strKey = "UKIN" Then
            CntFP.mcntFPstrMsg = "金額を入力して下さい。"

        ElseIf strKey = "chkDelete" Then
            If genmMode = 処理Mode.新規 Then
                CntFP.mcntFPstrMsg = "この行を取り消す（登録しない）場合、チェックして下さい"
            Else
                CntFP.mcntFPstrMsg = "この行を削除する場合、チェックして下さい"
            End If

        End If
        CntFP.cntsubFP_Disp(5)

    End Sub
#End Region
    Private Sub mrsMEISAI_MRowInserted(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.MRowInsertedEventArgs) Handles mrsMEISAI.MRowInserted

    End Sub

#Region "行移動 処理"
    Private Sub mrsMEISAI_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mrsMEISAI.KeyDown
        ' Does nothing on an empty grid.
        If mrsMEISAI.MaxMRows <= 0 Then
            Exit Sub
        End If

        Select Case e.KeyCode

            Case Keys.Left
            Case Keys.Right
            Case Keys.Up
            Case Keys.Down
            Case Keys.End

            Case Keys.Home
                If mrsMEISAI.ActiveCellKey = "KAMOKU" Then '科目コード
                    ' Master 13 is sub-list 51, the account list, in fnc検索ByMasterGet. Case 13
                    ' there moves no focus, so this code moves to the quantity cell itself.
                    Dim intMaster As Integer = 13
                    Dim intKAMOKU As Integer
                    intKAMOKU = CType(Me.fnc検索ByMasterGet(intMaster, Nothing), Integer)
                    If -1 < intKAMOKU Then
                        mrsMEISAI.ActiveCell.Text = intKAMOKU.ToString
                        mrsMEISAI.ActiveCellKey = "KOSU"

                        ' Marks Home as handled so the grid does not process it further once the
                        ' cell has been filled.
                        e.Handled = True

                    End If
                End If

        End Select


    End Sub

    ''' <summary>
    ''' Opens the account list only when the account cell is active and the last mouse press was
    ''' inside the account column. For example, with a row header 40 pixels wide and a first column
    ''' 80 wide, X must lie strictly between 40 and 120.
    ''' </summary>
    Private Sub mrsMEISAI_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mrsMEISAI.DoubleClick
        If mrsMEISAI.MaxMRows <= 0 Then
            Exit Sub
        End If
        If mrsMEISAI.ActiveCellKey = "KAMOKU" _
            And (mintPosX1_mrsKAMOKU < mintMouseX And mintMouseX < mintPosX2_mrsKAMOKU) Then '科目コード
            Dim intMaster As Integer = 13
            Dim intKAMOKU As Integer
            intKAMOKU = CType(Me.fnc検索ByMasterGet(intMaster, Nothing), Integer)
            If -1 < intKAMOKU Then
                mrsMEISAI.ActiveCell.Text = intKAMOKU.ToString
                mrsMEISAI.ActiveCellKey = "KOSU"
            End If
        End If

    End Sub

#Region "--- Mutirowsheet Event"
    ''' <summary>
    ''' Checks the cell being left and recomputes the totals if it passes. A failure cancels the
    ''' move, so the cell keeps focus.
    ''' </summary>
    Private Sub mrsMEISAI_LeaveCell(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.MLeaveCellEventArgs) Handles mrsMEISAI.LeaveCell
        '----------------------------------------
        '  数量・金額・金額計 計算処理
        '----------------------------------------
        Dim intRow As Integer = mrsMEISAI.ActiveMRowIndex
        Dim blnArrow As Boolean = False
        If Not e.MoveStatus = MoveStatus.Validated Then blnArrow = True

        If fncCheckSet_MrsValue(sender, blnArrow) Then
            Call subTotal_Mrs()
        Else
            e.Cancel = True
        End If
    End Sub


    ''' <summary>
    ''' When focus leaves the grid, the active row is checked again if its account code is above
    ''' zero. On failure, focus returns to the grid unless the row is the last one.
    ''' </summary>
    Private Sub mrsMEISAI_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles mrsMEISAI.Validated
        Dim blnArrow As Boolean = True
        Dim intRow As Integer = mrsMEISAI.ActiveMRowIndex
        If intRow < 0 Then Exit Sub

        If 0 < CInt(Me.mrsMEISAI(intRow, "KAMOKU").Value) Then
            If fncCheckSet_MrsValue(sender, blnArrow) Then
                Call subTotal_Mrs()
            Else
                If intRow + 1 < mrsMEISAI.MaxMRows Then
                    mrsMEISAI.Focus()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Per-cell check run when a cell is left. An active row index of 100 or more, meaning the
    ''' 101st row, gives a message, deletes the row and fails. An account code is looked up; on the
    ''' last row a code typed as 0 is accepted without adding a row. Quantity and amount recompute
    ''' the row total UKEI from the other column: quantity 3 with amount 1500 gives 4500.
    ''' </summary>
    Private Function fncCheckSet_MrsValue(ByVal sender As Object, ByVal bln矢印key As Boolean) As Boolean
        Dim intRow As Integer = mrsMEISAI.ActiveMRowIndex
        Dim intI As Integer = 0
        Dim strMsg As String = ""


        If 100 <= intRow Then
            strMsg = "登録は最大 100行までです。  追加出来ません。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mrsMEISAI.KeyAction(MKeyAction.EditDeleteRow)
            Return False
        End If

        Select Case mrsMEISAI.ActiveCellKey

            Case "KAMOKU" '科目コード

                If intRow = mrsMEISAI.MaxMRows - 1 _
                    AndAlso Me.mrsMEISAI.ActiveCell.Text = "0" Then
                    Return True
                End If

                If Not fncCell_KAMOKU(intRow) Then
                    Return False
                End If

                ' Numbers the row and appends a new input row. For example, with only the input
                ' row present (MaxMRows 1), a valid code on row 0 gets the caption 1 and row 1
                ' becomes the new * row.
                If intRow + 1 = mrsMEISAI.MaxMRows _
                    AndAlso mrsMEISAI.MaxMRows <= 100 Then
                    mrsMEISAI.RowHeaders(intRow, 0, 0).Caption = (intRow + 1).ToString
                    mrsMEISAI.MaxMRows += 1
                    mrsMEISAI.RowHeaders(mrsMEISAI.MaxMRows - 1, 0, 0).Caption = "*"
                End If

            Case "KOSU" '数量
                Dim decKOSU As Decimal = CType(mrsMEISAI.ActiveCell.Text, Decimal)
                mrsMEISAI(intRow, "UKEI").Value = CType(mrsMEISAI(intRow, "UKIN").Value, Decimal) * decKOSU

            Case "UKIN" '金額
                Dim decUKIN As Decimal = CType(mrsMEISAI.ActiveCell.Text, Decimal)
                mrsMEISAI(intRow, "UKEI").Value = CType(mrsMEISAI(intRow, "KOSU").Value, Decimal) * decUKIN

        End Select


        Return True
    End Function

    ''' <summary>
    ''' Looks the code up in the account table. A known code writes its name, and sets the quantity
    ''' to 1 when it is 0. An unknown code fails, with a message unless mblnChk_Cancel is True.
    ''' </summary>
    Private Function fncCell_KAMOKU(ByVal intMRow As Integer) As Boolean
        Dim strMsg As String = ""
        Dim strNM As String = ""

        strNM = fncGetNM_MyTable(gdtbKamoku, fncCheck_CInt(mrsMEISAI.ActiveCell.Text))
        If strNM <> "未登録" Then

            mrsMEISAI(intMRow, "KAMOKU_NM").Value = strNM
            If CInt(mrsMEISAI(intMRow, "KOSU").Value) = 0 Then
                mrsMEISAI(intMRow, "KOSU").Value = 1
            End If
        Else
            strMsg = "この科目コードは登録されていません。"
        End If

        If strMsg <> "" Then
            If Not mblnChk_Cancel Then
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return False

        End If
        Return True

    End Function


#End Region
#End Region
    ''' <summary>
    ''' Loads the read lines into the grid: mudtM entries 1 to intReadMax go to rows 0 to intReadMax
    ''' - 1, with one extra row marked * left for input. For example, four lines give MaxMRows 5,
    ''' with row 4 as the input row. GYO keeps each line's stored row number, which fncMake振替Data
    ''' sends back as intGYO.
    ''' </summary>
    Private Sub subDisp_MrsGrid(ByVal udtkey As Data_Key,
                                ByVal intReadMax As Integer)
        Dim intI As Integer
        Dim intRowIndex As Integer

        mrsMEISAI.MaxMRows = intReadMax + 1

        For intI = 1 To intReadMax
            intRowIndex = intI - 1
            With gobjIDOTZ

                mrsMEISAI(intRowIndex, "KAMOKU").Value = .mudtM(intI).intFRKUBN
                mrsMEISAI(intRowIndex, "KAMOKU_NM").Value = fncGetNM_MyTable(gdtbKamoku, .mudtM(intI).intFRKUBN)
                mrsMEISAI(intRowIndex, "KOSU").Value = .mudtM(intI).decKOSU
                mrsMEISAI(intRowIndex, "UKIN").Value = .mudtM(intI).decUKIN
                mrsMEISAI(intRowIndex, "UKEI").Value = .mudtM(intI).decUKEI
                mrsMEISAI(intRowIndex, "GYO").Value = .mudtM(intI).intGYO

            End With
        Next intI
        mrsMEISAI.RowHeaders(mrsMEISAI.MaxMRows - 1, 0, 0).Caption = "*"

    End Sub

    ''' <summary>
    ''' Sums the quantity and total of every row except the trailing input row and rows whose
    ''' chkDelete is set. The sums are shown with thousands separators, so 1234567 appears as
    ''' 1,234,567.
    ''' </summary>
    Private Sub subTotal_Mrs()
        Dim decKosuTotal As Decimal = 0
        Dim decUKEITotal As Decimal = 0
        Dim intRowIndex As Integer

        For intRowIndex = 0 To mrsMEISAI.MaxMRows - 2
            If CInt(Me.mrsMEISAI(intRowIndex, "chkDelete").Value) = 0 Then
                decKosuTotal += CType(mrsMEISAI(intRowIndex, "KOSU").Value, Decimal)
                decUKEITotal += CType(mrsMEISAI(intRowIndex, "UKEI").Value, Decimal)
            End If
        Next intRowIndex

        With Me
            .lblTkosu.Text = Format$(decKosuTotal, "##,###,###,##0")
            .lblTUkei.Text = Format$(decUKEITotal, "##,###,###,##0")
        End With

    End Sub

#Region "Get Data"
    ''' <summary>
    ''' Copies the header key and every grid row except the input row into gobjIDOTZ before the
    ''' insert, update or delete. mudtM is resized to MaxMRows, so grid row r fills entry r + 1 and
    ''' entry 0 stays empty, and mudtMB is cut to one element. Each line total is recomputed as
    ''' quantity times amount (2 × 500 gives 1000), and the cost fields are zero.
    ''' </summary>
    Private Function fncMake振替Data(ByVal enmMode As 処理Mode) As Integer
        Dim intIndex As Integer
        Dim intRtn As Integer = 0
        Dim intRowIndex As Integer = 0

        Dim listM_ADDMJOHO As List(Of Data_M) = New List(Of Data_M)
        Dim intNO As Integer = 0
        Dim blnFirstMeisai As Boolean = True

        'データセット・
        'データキー
        With gobjIDOTZ
            .mudtKey.intKAISYA = gintIni会社
            .mudtKey.intS_DATE = fncCheck_CInt(txtSDate.Text)
            .mudtKey.intTENPO = fncCheck_CInt(txtOutTenpo.Text)
            .mudtKey.intKUBN = 51
            .mudtKey.intATEN = .mudtKey.intTENPO
            ' The slip-date part of the key is the processing date, matching the full key used by
            ' fncGetDenpCount(True).
            .mudtKey.intDDATE = .mudtKey.intS_DATE
            .mudtKey.intDENP = fncCheck_CInt(txtDenp.Text)

            ReDim gobjIDOTZ.mudtM(Me.mrsMEISAI.MaxMRows - 1)

            ReDim gobjIDOTZ.mudtMB(0)
            For intRowIndex = 0 To Me.mrsMEISAI.MaxMRows - 2
                intIndex = intRowIndex + 1
                With gobjIDOTZ
                    .mudtM(intIndex).intLine = intIndex
                    .mudtM(intIndex).intMKUBN = 0
                    .mudtM(intIndex).intGYO = fncCheck_CInt(Me.mrsMEISAI(intRowIndex, "GYO").Text)
                    .mudtM(intIndex).intBGYO = 0
                    .mudtM(intIndex).lngTANTO = fncCheck_CLng(txtTanto.Text)
                    .mudtM(intIndex).intSIIRE = 0 '仕入先コード
                    .mudtM(intIndex).intMAKER = 0 'メーカーコード
                    .mudtM(intIndex).intBUMON = 0
                    .mudtM(intIndex).intABUMON = 0 '扱い部門
                    .mudtM(intIndex).lngJAN = 0 'JANコード
                    .mudtM(intIndex).intITAK = 0 '委託区分
                    .mudtM(intIndex).intTAXKUBN = 0

                    .mudtM(intIndex).decKOSU = CDec(Me.mrsMEISAI(intRowIndex, "KOSU").Value)

                    .mudtM(intIndex).decDKIN = 0
                    .mudtM(intIndex).decDKINS = 0
                    .mudtM(intIndex).decUKIN = CDec(Me.mrsMEISAI(intRowIndex, "UKIN").Value)
                    .mudtM(intIndex).decUKINS = 0
                    .mudtM(intIndex).decDKEI = .mudtM(intIndex).decKOSU * .mudtM(intIndex).decDKIN '金額 @
                    .mudtM(intIndex).decDKEIS = .mudtM(intIndex).decKOSU * .mudtM(intIndex).decDKINS
                    .mudtM(intIndex).decUKEI = .mudtM(intIndex).decKOSU * .mudtM(intIndex).decUKIN '金額 @
                    .mudtM(intIndex).decUKEIS = .mudtM(intIndex).decKOSU * .mudtM(intIndex).decUKINS


                    .mudtM(intIndex).intFRKUBN = CInt(Me.mrsMEISAI(intRowIndex, "KAMOKU").Value) '科目区分
                    ' The header note goes only on the first row not marked for deletion.
                    If blnFirstMeisai _
                        And CInt(Me.mrsMEISAI(intRowIndex, "chkDelete").Value) = 0 Then
                        .mudtM(intIndex).strMEMO = RTrim(txtBiko.Text)    '大枠の備考をセット

                        blnFirstMeisai = False
                    End If

                    .mudtM(intIndex).intNDATE = 0
                    .mudtM(intIndex).intDENPR = 0
                    .mudtM(intIndex).strHINBAN = ""

                    .mudtM(intIndex).intCOLONO = 0
                    .mudtM(intIndex).intSIZENO = 0
                    .mudtM(intIndex).intKISETU = 0
                    .mudtM(intIndex).strCOLONAME = ""
                    .mudtM(intIndex).strSIZENAME = ""
                    .mudtM(intIndex).intSKUBN = 0
                    .mudtM(intIndex).intZKOSIN = 0
                    ' The deletion mark travels with each line, so the write routine receives it.
                    .mudtM(intIndex).intchkDelete = CInt(Me.mrsMEISAI(intRowIndex, "chkDelete").Value)

                End With '  gobjIDOTZ
            Next intRowIndex   'Grid
        End With

        Return intRtn
    End Function

#End Region

    Private Sub mrsMEISAI_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mrsMEISAI.MouseDown
        ' Kept for mrsMEISAI_DoubleClick, whose EventArgs carry no position.
        mintMouseX = e.X
    End Sub

    '----------------------------------------------------------------
    '　１伝票取得
    '------------------------------------------------------------------

    Private Function fncGet_1伝票(ByVal blnFullKey As Boolean) As Boolean
        ' Counts the slips that match the key in the text fields, using the date as slip date only
        ' when blnFullKey is True, and accepts exactly one. A negative count, zero or more than
        ' one gives a message and False. Otherwise the sequence and then the lines are read into
        ' gobjIDOTZ, and the result of those reads is returned.
        Dim intSEQ As Integer
        Dim strMsg As String = ""
        Dim blnRet As Boolean = False

        intSEQ = Me.fncGetDenpCount(blnFullKey)  'SEQ が１になるはずです。
        If intSEQ < 0 Then
            strMsg = "伝票番号のチェック エラー。"

        End If
        If intSEQ = 0 Then
            strMsg = "この移動伝票はありません。"
        End If
        If 1 < intSEQ Then
            strMsg = "この移動伝票は複数あります。  F11 検索 で選択して下さい。"
        End If
        'ﾃﾞｰﾀ表示
        If strMsg <> "" Then
            strMsg = strMsg & vbCrLf & "処理を中止します"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        blnRet = gobjIDOTZ.FncIdotz_SEQ_Get()
        If blnRet Then
            blnRet = gobjIDOTZ.FncIdotz_DATA_Get()
        End If


        Return blnRet

    End Function

    ''' <summary>
    ''' Shows a loaded slip. Staff and note come from line entry 1, the grid and totals are filled,
    ''' only 中止 and 実行 stay enabled, and the key fields are locked. Change mode puts the cursor in
    ''' the grid; delete mode shows a prompt and focuses the 実行 key.
    ''' </summary>
    Private Sub sub表示_1伝票()
        Dim strMsg As String = ""

        ' gintReadMax is kept for fnc実行処理, which passes it back as mintM_Raed_Max.
        gintReadMax = gobjIDOTZ.mintM_Raed_Max

        With Me
            .lblOutTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO,
                                fncCheck_CInt(.txtOutTenpo.Text))
            .lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO,
                                gobjIDOTZ.mudtM(1).lngTANTO)
            .txtTanto.Text = gobjIDOTZ.mudtM(1).lngTANTO.ToString
            .txtBiko.Text = gobjIDOTZ.mudtM(1).strMEMO


        End With

        Call subDisp_MrsGrid(gobjIDOTZ.mudtKey, gintReadMax)
        Call subTotal_Mrs()
        'FUNC
        Call Me.sub処理区分Fkey設定(genmMode)
        With Me
            .txtOutTenpo.Enabled = False
            .cboOutTenpo.Enabled = False
            .txtSDate.Enabled = False
            .txtDenp.Enabled = False
        End With

        'Grid
        If genmMode = 処理Mode.変更 Then
            Me.mrsMEISAI.Focus()
            Me.mrsMEISAI.KeyAction(MKeyAction.LastCell)
            Me.mrsMEISAI.KeyAction(MKeyAction.FirstCell)
        ElseIf genmMode = 処理Mode.削除 Then
            CntFP.mcntFPstrMsg = " F12実行で、この伝票を削除します。"
            CntFP.cntsubFP_Disp(5)
            CntFP.cntsubFP_Focus(F実行)
        End If

    End Sub

    ''' <summary>
    ''' Opens the slip search dialog with the company and the department from the screen, leaving
    ''' the dates open with 99999999. When a slip is chosen, the date, department and number are
    ''' copied to the screen; the date gets slashes, so 12345678 becomes 1234/56/78. The full key,
    ''' including the sequence number, goes into gobjIDOTZ, and the function returns whether a slip
    ''' was chosen.
    ''' </summary>
    Private Function fnc検索_FrmDENP_GET() As Boolean

        Dim blnOUT As Boolean = False

        With mobjDENP_Get
            .mcnnMate = gobjCommDB.mcnnMate

            .gintInMode = 1
            .gintInDenpNo = 151           ' 伝票区分 .FRKBN
            .gintInIKaisya = gintIni会社           ' 会社
            .gintIn区分 = 1           ' 掛売区分
            .gintIn処理日付 = 99999999       ' 処理日付
            .gintIn伝票日付 = 99999999       ' 伝票日付
            .gintIn店舗 = fncCheck_CInt(txtOutTenpo.Text)           ' 処理店
            .glngIn担当者 = 0             ' 入力担当者
            .gintIn伝票番号 = 0  ' 伝票番号
        End With

        mobjDENP_Get.ShowDialog()

        If mobjDENP_Get.gblnOutFlag = True Then
            With mobjDENP_Get
                txtSDate.Text = Format$(.gintOut処理日付, "0000/00/00")  '処理日付
                txtOutTenpo.Text = .gintOut店舗.ToString
                txtDenp.Text = .gintOut伝票番号.ToString
            End With

            gobjIDOTZ.mintKaisya = gintIni会社

            With gobjIDOTZ
                .mudtKey.intKAISYA = gintIni会社
                .mudtKey.intS_DATE = mobjDENP_Get.gintOut処理日付
                .mudtKey.intTENPO = mobjDENP_Get.gintOut店舗
                .mudtKey.intKUBN = mobjDENP_Get.gintOut区分                         '商品区分
                .mudtKey.intDDATE = mobjDENP_Get.gintOut伝票日付
                .mudtKey.intDENP = mobjDENP_Get.gintOut伝票番号
                .mudtKey.intSEQ = mobjDENP_Get.gintOut連番      '連SEQ番号
                blnOUT = True
            End With
        End If
        Me.Refresh()

        Return blnOUT

    End Function

    ''' <summary>
    ''' Opens the shared master search dialog and returns the chosen code, or -1 when nothing is
    ''' chosen. The absolute value of intMaster picks the master, and masters 3, 5 and 8 get a first
    ''' condition row with a default range and a taller dialog. The sign picks what happens next:
    ''' -14 sets the header staff and runs the password-checked subTANTO_Get, 13 does nothing more,
    ''' and any other value moves focus to the next control. lblNM, when given, receives the chosen
    ''' name.
    ''' </summary>
    Private Function fnc検索ByMasterGet(intMaster As Integer, Optional lblNM As Label = Nothing) As Long
        Dim lngLIST_NO As Long = -1
        Dim intSHOP_Index As Integer         '処理店IndexNo

        With gFrmMs_Get             'インスタンス
            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0
            If intMaster < 0 Then
                .mintInMaster = intMaster * -1     '検索マスター
            Else
                .mintInMaster = intMaster     '検索マスター
            End If
            .mintInKaisya = gintIni会社           ' 会社

            '   検索マスタ別の事情についてのセット
            mblnChk_Cancel = True
            Select Case .mintInMaster
                Case 3
                    .mblnInCond1_Flag = True          'cond1　使用YesNo
                    .mstrInCond1_Name = "店舗:"    'cond1　項目名称
                    .mlngInCond1_From = 0             'cond1　初期値
                    .mlngInCond1_To = 999                 'cond1　初期値
                Case 5
                    .mblnInCond1_Flag = True          'cond1　使用YesNo
                    .mstrInCond1_Name = "部門:"    'cond1　項目名称
                    .mlngInCond1_From = 0             'cond1　初期値
                    .mlngInCond1_To = 9999                 'cond1　初期値
                Case 8
                    .mblnInCond1_Flag = True          'cond1　使用YesNo
                    .mstrInCond1_Name = "仕入先:"    'cond1　項目名称
                    .mlngInCond1_From = 1             'cond1　初期値
                    .mlngInCond1_To = 999999                 'cond1　初期値
                Case 13　'その他名
                    .mintInMasterSub = 51           '一覧　科目
            End Select

            ' 500 for one condition row, 525 when a second is also used.
            If .mblnInCond1_Flag Then
                .Height = 500
                If .mblnInCond2_Flag Then
                    .Height = 525
                End If
            End If
        End With            'インスタンス　.end with

        gFrmMs_Get.ShowDialog()  'ﾀﾞｲｱﾛｸﾞ　ﾓｰﾄﾞ　ｵｰﾌﾟﾝ

        With gFrmMs_Get
            If .mblnOutFlag Then
                Select Case intMaster
                    Case -14
                        Me.CntHP.mcntHP_NAME(8) = .mlngOutCD.ToString
                        mblnChk_Cancel = False
                        Call subTANTO_Get(True)
                    Case 13　'その他名
                    Case Else
                        mblnChk_Cancel = True
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

                End Select

                lngLIST_NO = .mlngOutCD
                If lblNM IsNot Nothing Then lblNM.Text = .mstrOutNM.TrimEnd

            End If

        End With            'インスタンス　.end with

        mblnChk_Cancel = False

        Return lngLIST_NO

    End Function

    ''' <summary>
    ''' Loads the key from the screen into gobjIDOTZ and returns the count from FncIdotz_Check_SEQ.
    ''' The slip-date part is the processing date when blnFullKey is True and 0 otherwise.
    ''' </summary>
    Private Function fncGetDenpCount(ByVal blnFullKey As Boolean) As Integer
        Dim datIDO As Integer

        datIDO = fncCheck_CInt(Me.txtSDate.Text)

        gobjIDOTZ.mintKaisya = gintIni会社

        With gobjIDOTZ
            .mudtKey.intKAISYA = gintIni会社
            .mudtKey.intS_DATE = fncCheck_CInt(txtSDate.Text)
            .mudtKey.intTENPO = fncCheck_CInt(txtOutTenpo.Text)
            .mudtKey.intKUBN = 51
            .mudtKey.intDDATE = CInt(IIf(blnFullKey, datIDO, 0))
            .mudtKey.intDENP = fncCheck_CInt(txtDenp.Text)
        End With

        Return gobjIDOTZ.FncIdotz_Check_SEQ()

    End Function


End Class
