''' <summary>A staff member of the staff master.</summary>
Public Class clsTANTO
    ''' <summary>
    ''' mintKAISYA and mlngCD must be set before fncTANTO_Check is called; the other fields are its
    ''' output.
    ''' </summary>
    Public mintKAISYA As Integer
    Public mlngCD As Long
    Public mstrTANTO_Name As String
    Public mintPassWord As Integer
    Public mintLevel As Integer

    ''' <summary>Reads the staff member mlngCD. False when not registered.</summary>
    Public Function fncTANTO_Check() As Boolean
        ' This uses the shared gobjCommDB connection, which must be open; database errors are not
        ' caught here.
        Using cmd As New NpgsqlCommand("SELECT NM, PASSWORD, LEVEL FROM M_TANTO WHERE KAISYA = @KAISYA AND CD = @CD", gobjCommDB.mcnnMate)
            cmd.Parameters.AddWithValue("KAISYA", mintKAISYA)
            cmd.Parameters.AddWithValue("CD", mlngCD)
            Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
                ' When the staff member is not found, the name, password and level keep the values
                ' of any earlier read.
                If Not rdr.Read() Then Return False
                mstrTANTO_Name = rdr.GetString(0)
                mintPassWord = rdr.GetInt32(1)
                mintLevel = rdr.GetInt32(2)
            End Using
        End Using
        Return True
    End Function
End Class
