' Stand-ins for the suite's master classes (system, name, store and the other masters) and its
' master lookup form, on PostgreSQL.
Namespace clsMASTER

    ''' <summary>What every master holds: the connection and the common database object.</summary>
    Public Class clsMs
        Public mcnnMate As Npgsql.NpgsqlConnection
        Public mobjcommDB As clsCommDB.clsCommDB
    End Class

    Public Class clsDBNRI : Inherits clsMs : End Class
    Public Class clsBUNRI : Inherits clsMs : End Class
    Public Class clsBUMON : Inherits clsMs : End Class
    Public Class clsTANTO : Inherits clsMs : End Class
    Public Class clsSIIRE : Inherits clsMs : End Class
    Public Class clsMAKER : Inherits clsMs : End Class
    Public Class clsSYOHN : Inherits clsMs : End Class
    Public Class clsKMF : Inherits clsMs : End Class
    Public Class clsCLASS : Inherits clsMs : End Class
    Public Class clsEIGYO : Inherits clsMs : End Class
    Public Class clsREGMF : Inherits clsMs : End Class
    Public Class FrmMs_Get : Inherits clsMs : End Class

    ''' <summary>System master: the business year's first month and the closing day.</summary>
    Public Class clsSYSTM : Inherits clsMs
        Public Structure udtSYSTM
            Dim mintKAISYA As Integer
            Dim mintHAJIME As Integer
            Dim mintSIME As Integer
        End Structure

        Public mudtSYSTM(0) As udtSYSTM

        Public Sub subシステム_Clear_All()
            ReDim mudtSYSTM(0)
        End Sub

        ''' <summary>Reads the row of company mudtSYSTM(0).mintKAISYA; False when missing.</summary>
        Public Function fncシステム_get() As Boolean
            Using objCmd As New Npgsql.NpgsqlCommand("SELECT hajime, sime FROM systm WHERE kaisya = @kaisya", mcnnMate)
                objCmd.Parameters.AddWithValue("kaisya", mudtSYSTM(0).mintKAISYA)
                Using objReader As Npgsql.NpgsqlDataReader = objCmd.ExecuteReader()
                    If Not objReader.Read() Then Return False
                    mudtSYSTM(0).mintHAJIME = objReader.GetInt32(0)
                    mudtSYSTM(0).mintSIME = objReader.GetInt32(1)
                End Using
            End Using
            Return True
        End Function
    End Class

    ''' <summary>Store master.</summary>
    Public Class clsTENPO : Inherits clsMs
        Public mintKaisya As Integer

        ''' <summary>The store's name; empty when the store is not in the master.</summary>
        Public Function fnc店舗名称_get(ByVal intTenpo As Integer) As String
            Using objCmd As New Npgsql.NpgsqlCommand("SELECT nm FROM tenpo WHERE kaisya = @kaisya AND tenpo = @tenpo", mcnnMate)
                objCmd.Parameters.AddWithValue("kaisya", mintKaisya)
                objCmd.Parameters.AddWithValue("tenpo", intTenpo)
                Return CStr(If(objCmd.ExecuteScalar(), ""))
            End Using
        End Function
    End Class

    ''' <summary>Name master (MAIN 5 = time bands).</summary>
    Public Class clsSNAME : Inherits clsMs
        Public mintKaisya As Integer

        ''' <summary>Fills MAIN, SUB, NM, VALUE1 and VALUE2 of the company's names into dt.</summary>
        Public Function fncSQL_DataTable_Index_Get(ByVal dt As DataTable) As Boolean
            Using objAdapter As New Npgsql.NpgsqlDataAdapter("SELECT main AS ""MAIN"", sub AS ""SUB"", nm AS ""NM"", value1 AS ""VALUE1"", value2 AS ""VALUE2"" FROM sname WHERE kaisya = @kaisya", mcnnMate)
                objAdapter.SelectCommand.Parameters.AddWithValue("kaisya", mintKaisya)
                objAdapter.Fill(dt)
            End Using
            Return True
        End Function

        ''' <summary>
        ''' Adds to dt one zero row per time band for each store of the store master in
        ''' intFrom..intTo (blnItem) and for 99999 (blnAll), so bands without sales still print.
        ''' </summary>
        Public Function FncSNAME_DataTable_Get(ByVal dt As DataTable, ByVal blnItem As Boolean, ByVal blnAll As Boolean, ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
            Using objCmd As New Npgsql.NpgsqlCommand("SELECT t.tenpo, s.sub FROM (SELECT tenpo FROM tenpo WHERE @item AND kaisya = @kaisya AND tenpo BETWEEN @from AND @to" &
                    " UNION ALL SELECT 99999 WHERE @all) t CROSS JOIN sname s WHERE s.kaisya = @kaisya AND s.main = 5 ORDER BY 1, 2", mcnnMate)
                objCmd.Parameters.AddWithValue("item", blnItem)
                objCmd.Parameters.AddWithValue("all", blnAll)
                objCmd.Parameters.AddWithValue("kaisya", mintKaisya)
                objCmd.Parameters.AddWithValue("from", intFrom)
                objCmd.Parameters.AddWithValue("to", intTo)
                Using objReader As Npgsql.NpgsqlDataReader = objCmd.ExecuteReader()
                    While objReader.Read()
                        If dt.Rows.Find(New Object() {objReader.GetInt32(0), objReader.GetInt64(1)}) Is Nothing Then
                            Dim objRow As DataRow = dt.NewRow
                            objRow.Item("TENPO") = objReader.GetInt32(0)
                            objRow.Item("TZONE") = objReader.GetInt64(1)
                            dt.Rows.Add(objRow)
                        End If
                    End While
                End Using
            End Using
            Return True
        End Function
    End Class

End Namespace
