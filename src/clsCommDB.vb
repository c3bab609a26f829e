Namespace Global.clsCommDB

    ''' <summary>The connection and the shared settings of the suite's programs.</summary>
    Public Class mclsCommDB
        Const C_FILE_INI As String = "\INI\共通設定.xml"

        ''' <summary>Serialized as the shared settings file.</summary>
        Public Structure XmlInitData
            Dim Xml会社 As String
            Dim Xml店舗 As String
            Dim Xml処理店舗 As String
            Dim Xml端末 As String
            Dim Xml端末Level As String
            Dim Xml担当者 As String
            Dim Xml担当Level As String
            Dim Xml伝票変更Pass As String
            Dim Xml伝票削除Pass As String
            Dim Xml実行chk As String
            Dim XmlUserName As String
            Dim XmlCSV_WRITE_PATHLast As String
            Dim Xml接続文字列 As String
        End Structure

        Public Xml初期設定 As XmlInitData
        Public mcnnMate As NpgsqlConnection
        Public mintIdotzSEQ_999 As Integer

        ''' <summary>
        ''' Trailing separators are trimmed so that the constant's leading backslash gives exactly
        ''' one separator between the program folder and INI.
        ''' </summary>
        Private ReadOnly mstrIniPath As String =
            AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c) & C_FILE_INI

        Public Sub New()
            Try
                ' Encoding.Default is also used for writing, so the file is read and written in
                ' the same encoding.
                Using xmlReader As New StreamReader(mstrIniPath, Encoding.Default)
                    Xml初期設定 = CType(New XmlSerializer(GetType(XmlInitData)).Deserialize(xmlReader), XmlInitData)
                End Using
            Catch ex As Exception
                ' fncStartMain reports the missing settings and ends the program.
            End Try
            ' When the file could not be read, the structure keeps its default fields and the
            ' connection string is Nothing; the connection is created here but not opened.
            mcnnMate = New NpgsqlConnection(Xml初期設定.Xml接続文字列)
        End Sub

        ''' <summary>Writes the shared settings back.</summary>
        Public Sub psb共通終了()
            ' False overwrites the file instead of appending to it.
            Using xmlWriter As New StreamWriter(mstrIniPath, False, Encoding.Default)
                Call New XmlSerializer(GetType(XmlInitData)).Serialize(xmlWriter, Xml初期設定)
            End Using
        End Sub

        ''' <summary>Puts the next free slip number of the company into mintIdotzSEQ_999.</summary>
        Public Function pfcGetIdotzSEQ_999() As Boolean
            ' The result is one more than the company's highest DENP, or 1 when it has none; for
            ' example, highest 57 gives 58. The number is only read, not inserted.
            Using cmd As New NpgsqlCommand("SELECT COALESCE(MAX(DENP), 0) + 1 FROM IDOTZ WHERE KAISYA = @KAISYA", mcnnMate)
                ' Val reads the leading number of the company text, so text without one gives 0.
                cmd.Parameters.AddWithValue("KAISYA", CInt(Val(Xml初期設定.Xml会社)))
                mintIdotzSEQ_999 = CInt(cmd.ExecuteScalar())
            End Using
            ' This always returns True; a database error surfaces as an exception rather than as
            ' False.
            Return True
        End Function
    End Class

End Namespace
