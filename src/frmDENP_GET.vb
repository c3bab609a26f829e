''' <summary>
''' The slip list (mobjDENP_Get): the company's slips of the caller's kind (the last two digits
''' of gintInDenpNo), newest first. 99999999 for a date and 0 for staff, department or number
''' mean any. A pick returns the slip's key with gblnOutFlag True.
''' </summary>
Public Class frmDENP_GET
    Inherits frmGridList

    ''' <summary>
    ''' The connection must be set, and open, before the dialog is shown.
    ''' </summary>
    Public mcnnMate As NpgsqlConnection
    Public gintInMode As Integer
    Public gintInDenpNo As Integer
    Public gintInIKaisya As Integer
    Public gintIn区分 As Integer
    Public gintIn処理日付 As Integer
    Public gintIn伝票日付 As Integer
    Public gintIn店舗 As Integer
    Public glngIn担当者 As Long
    Public gintIn伝票番号 As Integer

    Public gblnOutFlag As Boolean
    Public gintOut処理日付 As Integer
    Public gintOut店舗 As Integer
    Public gintOut伝票番号 As Integer
    Public gintOut区分 As Integer
    Public gintOut伝票日付 As Integer
    Public gintOut連番 As Integer

    Public Sub New()
        MyBase.New("伝票一覧")
        Width = 720
    End Sub

    Protected Overrides Sub subShowList()
        ' The flag is cleared first so that closing with 中止 leaves it False.
        gblnOutFlag = False
        Dim dtb As New DataTable
        ' The query groups by the full key, so each stored slip is one row; MIN(TANTO) shows one
        ' staff code when lines differ, alongside the line count and the UKEI total. Each
        ' condition is skipped when its parameter holds its "any" value.
        Using cmd As New NpgsqlCommand("SELECT S_DATE AS ""処理日付"", TENPO AS ""部署"", DENP AS ""伝票番号"", MIN(TANTO) AS ""担当者""," &
                                       " COUNT(*) AS ""行数"", SUM(UKEI) AS ""合計"", KUBN AS ""KUBN"", DDATE AS ""DDATE"", SEQ AS ""SEQ"" FROM IDOTZ" &
                                       " WHERE KAISYA = @KAISYA AND KUBN = @KUBN AND (@TENPO = 0 OR TENPO = @TENPO)" &
                                       " AND (@S_DATE = 99999999 OR S_DATE = @S_DATE) AND (@DDATE = 99999999 OR DDATE = @DDATE)" &
                                       " AND (@TANTO = 0 OR TANTO = @TANTO) AND (@DENP = 0 OR DENP = @DENP)" &
                                       " GROUP BY S_DATE, TENPO, DENP, KUBN, DDATE, SEQ ORDER BY S_DATE DESC, DENP DESC", mcnnMate)
            With cmd.Parameters
                .AddWithValue("KAISYA", gintInIKaisya)
                ' The slip kind is the last two digits: 1234 gives 34.
                .AddWithValue("KUBN", gintInDenpNo Mod 100)
                .AddWithValue("TENPO", gintIn店舗)
                .AddWithValue("S_DATE", gintIn処理日付)
                .AddWithValue("DDATE", gintIn伝票日付)
                .AddWithValue("TANTO", glngIn担当者)
                .AddWithValue("DENP", gintIn伝票番号)
            End With
            Using adp As New NpgsqlDataAdapter(cmd)
                adp.Fill(dtb)
            End Using
        End Using
        grdList.DataSource = dtb
        ' These columns are hidden, yet they stay in the table for subPick.
        For Each strCol As String In {"KUBN", "DDATE", "SEQ"}
            grdList.Columns(strCol).Visible = False
        Next strCol
        ' This is a custom numeric format, so an eight-digit integer shows with slashes after its
        ' fourth and sixth digits.
        grdList.Columns("処理日付").DefaultCellStyle.Format = "0000/00/00"
        grdList.Columns("合計").DefaultCellStyle.Format = "#,##0"
    End Sub

    ''' <summary>
    ''' Every key part is copied, so the caller gets a full key including DDATE and SEQ.
    ''' </summary>
    Protected Overrides Sub subPick(ByVal row As DataRow)
        gintOut処理日付 = CInt(row("処理日付"))
        gintOut店舗 = CInt(row("部署"))
        gintOut伝票番号 = CInt(row("伝票番号"))
        gintOut区分 = CInt(row("KUBN"))
        gintOut伝票日付 = CInt(row("DDATE"))
        gintOut連番 = CInt(row("SEQ"))
        gblnOutFlag = True
    End Sub
End Class
