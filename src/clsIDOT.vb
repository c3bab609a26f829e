Namespace Global.clsIDOT

    ''' <summary>The slip lines of table IDOTZ: one slip is the lines of one Data_Key.</summary>
    Public Class ClsIDOT

        ''' <summary>
        ''' The first five fields plus DDATE and SEQ form the full key of one stored slip; intATEN
        ''' is in no WHERE clause and is only written with each line.
        ''' </summary>
        Public Structure Data_Key
            Dim intKAISYA As Integer
            Dim intS_DATE As Integer
            Dim intTENPO As Integer
            Dim intKUBN As Integer
            Dim intATEN As Integer
            Dim intDDATE As Integer
            Dim intDENP As Integer
            Dim intSEQ As Integer
        End Structure

        ''' <summary>
        ''' This class reads or writes only intLine, intGYO, intFRKUBN, decKOSU, decUKIN, decUKEI,
        ''' lngTANTO, strMEMO and intchkDelete; the other fields are carried for callers.
        ''' </summary>
        Public Structure Data_M
            Dim intLine As Integer
            Dim intMKUBN As Integer
            Dim intGYO As Integer
            Dim intBGYO As Integer
            Dim lngTANTO As Long
            Dim intSIIRE As Integer
            Dim intMAKER As Integer
            Dim intBUMON As Integer
            Dim intABUMON As Integer
            Dim lngJAN As Long
            Dim intITAK As Integer
            Dim intTAXKUBN As Integer
            Dim decKOSU As Decimal
            Dim decDKIN As Decimal
            Dim decDKINS As Decimal
            Dim decUKIN As Decimal
            Dim decUKINS As Decimal
            Dim decDKEI As Decimal
            Dim decDKEIS As Decimal
            Dim decUKEI As Decimal
            Dim decUKEIS As Decimal
            Dim intFRKUBN As Integer
            Dim strMEMO As String
            Dim intNDATE As Integer
            Dim intDENPR As Integer
            Dim strHINBAN As String
            Dim intCOLONO As Integer
            Dim intSIZENO As Integer
            Dim intKISETU As Integer
            Dim strCOLONAME As String
            Dim strSIZENAME As String
            Dim intSKUBN As Integer
            Dim intZKOSIN As Integer
            Dim intchkDelete As Integer
        End Structure

        Const C_WHERE_KEY As String = " WHERE KAISYA = @KAISYA AND S_DATE = @S_DATE AND TENPO = @TENPO AND KUBN = @KUBN AND DENP = @DENP"
        ''' <summary>
        ''' C_WHERE_KEY matches every slip date and sequence number of one slip number, while
        ''' C_WHERE_FULLKEY matches exactly one stored slip.
        ''' </summary>
        Const C_WHERE_FULLKEY As String = C_WHERE_KEY & " AND DDATE = @DDATE AND SEQ = @SEQ"

        Public mudtKey As Data_Key
        Public mudtM() As Data_M         '1～
        Public mudtMB() As Data_M
        Public mintKaisya As Integer
        ''' <summary>
        ''' This and the next two fields are stamped into every line written, as TNMTNO, UPD_TANTO
        ''' and PGMID.
        ''' </summary>
        Public mintTNMTNO As Integer
        Public mlngTANTO As Long
        Public mstrPGMID As String
        ''' <summary>
        ''' The caller sets how many mudtM entries subInsertLines writes; mudtM must hold at least
        ''' that many entries after index 0.
        ''' </summary>
        Public mintM_udt_Max As Integer
        Public mintMB_udt_Max As Integer
        ''' <summary>
        ''' FncIdotz_DATA_Get sets this to the number of lines read.
        ''' </summary>
        Public mintM_Raed_Max As Integer

        ''' <summary>
        ''' The caller supplies this connection, and it must be open before any call below.
        ''' </summary>
        Private ReadOnly mcnnMate As NpgsqlConnection

        Public Sub New(ByVal cnnMate As NpgsqlConnection)
            mcnnMate = cnnMate
        End Sub

        ''' <summary>
        ''' All seven key values are bound from mudtKey when the command is built, so mudtKey must
        ''' be set first, and later changes to it reach only commands built afterwards.
        ''' </summary>
        Private Function fncCommand(ByVal strSQL As String, Optional ByVal trn As NpgsqlTransaction = Nothing) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(strSQL, mcnnMate, trn)
            With cmd.Parameters
                .AddWithValue("KAISYA", mudtKey.intKAISYA)
                .AddWithValue("S_DATE", mudtKey.intS_DATE)
                .AddWithValue("TENPO", mudtKey.intTENPO)
                .AddWithValue("KUBN", mudtKey.intKUBN)
                .AddWithValue("DENP", mudtKey.intDENP)
                .AddWithValue("DDATE", mudtKey.intDDATE)
                .AddWithValue("SEQ", mudtKey.intSEQ)
            End With
            Return cmd
        End Function

        ''' <summary>The number of slips on the key; intDDATE 0 means any slip date. Negative on an error.</summary>
        Public Function FncIdotz_Check_SEQ() As Integer
            Try
                ' "@DDATE = 0 OR" lets a zero slip date match every date; the count is of distinct
                ' sequence numbers, so several lines of one slip count once. Returning -1 on an
                ' error keeps a failure apart from 0, which means none found.
                Using cmd As NpgsqlCommand = fncCommand("SELECT COUNT(DISTINCT SEQ) FROM IDOTZ" & C_WHERE_KEY &
                                                        " AND (@DDATE = 0 OR DDATE = @DDATE)")
                    Return CInt(cmd.ExecuteScalar())
                End Using
            Catch ex As Exception
                Return -1
            End Try
        End Function

        ''' <summary>Sets the sequence number and slip date of the one slip on the key.</summary>
        Public Function FncIdotz_SEQ_Get() As Boolean
            Try
                ' Afterwards mudtKey is a full key, as FncIdotz_DATA_Get, FncIdotz_Update_Syori
                ' and FncIdotz_Delete_Syori need.
                Using cmd As NpgsqlCommand = fncCommand("SELECT SEQ, DDATE FROM IDOTZ" & C_WHERE_KEY &
                                                        " AND (@DDATE = 0 OR DDATE = @DDATE) LIMIT 1")
                    Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
                        ' With no row, False is returned and mudtKey is left as it was.
                        If Not rdr.Read() Then Return False
                        mudtKey.intSEQ = rdr.GetInt32(0)
                        mudtKey.intDDATE = rdr.GetInt32(1)
                    End Using
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Reads the lines of the full key into mudtM(1..n) and n into mintM_Raed_Max.</summary>
        Public Function FncIdotz_DATA_Get() As Boolean
            Dim lstM As New List(Of Data_M)
            Try
                ' A NULL in any of these columns makes the typed Get call throw, which ends in
                ' False.
                Using cmd As NpgsqlCommand = fncCommand("SELECT GYO, FRKUBN, KOSU, UKIN, UKEI, TANTO, MEMO FROM IDOTZ" &
                                                        C_WHERE_FULLKEY & " ORDER BY GYO")
                    Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
                        Do While rdr.Read()
                            Dim udtM As New Data_M
                            udtM.intGYO = rdr.GetInt32(0)
                            udtM.intLine = udtM.intGYO
                            udtM.intFRKUBN = rdr.GetInt32(1)
                            udtM.decKOSU = rdr.GetDecimal(2)
                            udtM.decUKIN = rdr.GetDecimal(3)
                            udtM.decUKEI = rdr.GetDecimal(4)
                            udtM.lngTANTO = rdr.GetInt64(5)
                            udtM.strMEMO = rdr.GetString(6)
                            lstM.Add(udtM)
                        Loop
                    End Using
                End Using
            Catch ex As Exception
                Return False
            End Try
            ' When there are no lines or an error occurs, mudtM and mintM_Raed_Max keep their
            ' previous contents.
            If lstM.Count = 0 Then Return False
            ' A blank entry at index 0 makes the array 1-based: three rows give an array length of
            ' 4 and mintM_Raed_Max 3.
            lstM.Insert(0, New Data_M)
            mudtM = lstM.ToArray()
            mintM_Raed_Max = lstM.Count - 1
            Return True
        End Function

        ''' <summary>Stores the slip under the key's next sequence number.</summary>
        Public Function FncIdotz_Insert_Syori() As Boolean
            ' The next number is MAX(SEQ)+1 over all slip dates of the slip number, or 1 when
            ' there is none; with 1 and 2 stored it is 3. The lambda stores it in mudtKey before
            ' subInsertLines builds its commands, so every inserted line carries it.
            Return fncStoreLines("SELECT COALESCE(MAX(SEQ), 0) + 1 FROM IDOTZ" & C_WHERE_KEY,
                                 Sub(cmd) mudtKey.intSEQ = CInt(cmd.ExecuteScalar()))
        End Function

        ''' <summary>Makes the stored slip's lines the screen's unticked lines.</summary>
        Public Function FncIdotz_Update_Syori() As Boolean
            ' The old lines are deleted and the kept ones reinserted in one transaction, so a
            ' failed insert leaves the stored slip as it was.
            Return fncStoreLines("DELETE FROM IDOTZ" & C_WHERE_FULLKEY, Sub(cmd) cmd.ExecuteNonQuery())
        End Function

        ''' <summary>Runs strSQL, then stores the lines, in one transaction. False on an error.</summary>
        Private Function fncStoreLines(ByVal strSQL As String, ByVal actRun As Action(Of NpgsqlCommand)) As Boolean
            ' A transaction disposed without Commit is rolled back, so returning False from Catch
            ' undoes the first statement and any lines already inserted.
            Using trn As NpgsqlTransaction = mcnnMate.BeginTransaction()
                Try
                    Using cmd As NpgsqlCommand = fncCommand(strSQL, trn)
                        ' The command is already enlisted in trn through fncCommand.
                        actRun(cmd)
                    End Using
                    subInsertLines(trn)
                    trn.Commit()
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            End Using
        End Function

        ''' <summary>
        ''' This runs outside a transaction and returns True only when at least one line was
        ''' removed, so a key with no lines gives False.
        ''' </summary>
        Public Function FncIdotz_Delete_Syori() As Boolean
            Try
                Using cmd As NpgsqlCommand = fncCommand("DELETE FROM IDOTZ" & C_WHERE_FULLKEY)
                    Return 0 < cmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Inserts mudtM(1..mintM_udt_Max) but the ticked lines, numbered from 1.</summary>
        Private Sub subInsertLines(ByVal trn As NpgsqlTransaction)
            Dim intGYO As Integer = 0
            For intI As Integer = 1 To mintM_udt_Max
                If mudtM(intI).intchkDelete = 1 Then Continue For
                intGYO += 1
                ' Each line gets its own command from fncCommand, which supplies the key
                ' parameters; the line's own values are added after them.
                Using cmd As NpgsqlCommand = fncCommand("INSERT INTO IDOTZ (KAISYA, S_DATE, TENPO, KUBN, DENP, SEQ, GYO, ATEN, DDATE," &
                                                        " FRKUBN, KOSU, UKIN, UKEI, TANTO, MEMO, TNMTNO, UPD_TANTO, PGMID)" &
                                                        " VALUES (@KAISYA, @S_DATE, @TENPO, @KUBN, @DENP, @SEQ, @GYO, @ATEN, @DDATE," &
                                                        " @FRKUBN, @KOSU, @UKIN, @UKEI, @TANTO, @MEMO, @TNMTNO, @UPD_TANTO, @PGMID)", trn)
                    With cmd.Parameters
                        .AddWithValue("GYO", intGYO)
                        .AddWithValue("ATEN", mudtKey.intATEN)
                        .AddWithValue("FRKUBN", mudtM(intI).intFRKUBN)
                        .AddWithValue("KOSU", mudtM(intI).decKOSU)
                        .AddWithValue("UKIN", mudtM(intI).decUKIN)
                        .AddWithValue("UKEI", mudtM(intI).decUKEI)
                        .AddWithValue("TANTO", mudtM(intI).lngTANTO)
                        ' A Nothing memo is stored as an empty string.
                        .AddWithValue("MEMO", If(mudtM(intI).strMEMO, ""))
                        .AddWithValue("TNMTNO", mintTNMTNO)
                        .AddWithValue("UPD_TANTO", mlngTANTO)
                        .AddWithValue("PGMID", mstrPGMID)
                    End With
                    ' An error here propagates to fncStoreLines, which returns False with the
                    ' transaction rolled back.
                    cmd.ExecuteNonQuery()
                End Using
            Next intI
        End Sub
    End Class

End Namespace
