' Stand-in for the suite's common database class (clsCommDB): the initial-settings file, the
' PostgreSQL connection (in place of the suite's Oracle database), messages, the server date and
' the CSV/PDF file dialog and line writer.
Namespace clsCommDB

    Public Class clsCommDB

        Public Const INI_FILE As String = "\INI\初期設定.xml"

        Public mstrPATH As String
        Public Xml初期設定 As XmlIni
        Public mcnnMate As Npgsql.NpgsqlConnection

        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String
        Public mintPrintSEQ_999 As Integer

        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String
        ''' <summary>0 chosen, 1 cancelled, 2 no file name, 9 error.</summary>
        Public mintCSV_Write_Status As Integer

        Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Private serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlIni))

        Public Structure XmlIni
            Dim Xml会社 As String
            Dim Xml店舗 As String
            Dim Xml名称 As String
            Dim Xml端末 As String
            Dim Xml端末名称 As String
            Dim Xml担当者 As String
            Dim Xml複数起動 As String
            Dim Xmlオラクル As String
            Dim XmlCSV_READ_PATH As String
            Dim XmlCSV_READ_PATHLast As String
            Dim XmlCSV_READ_Last As String
            Dim XmlCSV_WRITE_PATH As String
            Dim XmlCSV_WRITE_PATHLast As String
            Dim XmlCSV_WRITE_Last As String
            Dim XmlEXCEL_PATH As String
            Dim XmlPDF_PATH As String
            Dim XmlLOG_PATH As String
            Dim XmlLOG As String
            Dim Xml端末Level As String
            Dim Xml担当Level As String
            Dim XmlメンテMode As String
            Dim Xml実行チェック As String
            Dim XmlSuperPassWord As String
            Dim XmlPrintNo As String
            Dim Xml検索 As String
            Dim Xml処理店舗 As String
            Dim Xmlプリンター As String
            Dim Xml週開始曜日 As String
            Dim XmlTotalPage As String
        End Structure

        ''' <summary>Reads the initial-settings file under mstrPATH; False when it cannot.</summary>
        Public Function pfc共通開始(ByVal objForm As Object) As Boolean
            Try
                Using objReader As New IO.StreamReader(mstrPATH & INI_FILE, Shift_JIS)
                    Xml初期設定 = CType(serializer.Deserialize(objReader), XmlIni)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Writes the settings back to the initial-settings file.</summary>
        Public Sub psb共通終了()
            Using objWriter As New IO.StreamWriter(mstrPATH & INI_FILE, False, Shift_JIS)
                serializer.Serialize(objWriter, Xml初期設定)
            End Using
        End Sub

        ''' <summary>Opens mcnnMate with the settings' connection string; False on failure.</summary>
        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate = New Npgsql.NpgsqlConnection(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>The server's date (yyyymmdd) and time (hhmmss).</summary>
        Public Sub pfcGetSysdate()
            Using objCmd As New Npgsql.NpgsqlCommand("SELECT to_char(now(), 'YYYYMMDD'), to_char(now(), 'HH24MISS')", mcnnMate)
                Using objReader As Npgsql.NpgsqlDataReader = objCmd.ExecuteReader()
                    objReader.Read()
                    mintSYSDATE = CInt(objReader.GetString(0))
                    mintSYSDATE_Time = CInt(objReader.GetString(1))
                End Using
            End Using
        End Sub

        ''' <summary>Reads message intNo into mstrMsg_1; True when found.</summary>
        Public Function FncGET_MSG(ByVal intNo As Integer, ByVal intNo2 As Integer) As Boolean
            Using objCmd As New Npgsql.NpgsqlCommand("SELECT msg FROM msgmf WHERE msgno = @no", mcnnMate)
                objCmd.Parameters.AddWithValue("no", intNo)
                Dim objMsg As Object = objCmd.ExecuteScalar()
                If objMsg Is Nothing Then Return False
                mstrMsg_1 = CStr(objMsg)
                Return True
            End Using
        End Function

        ''' <summary>Asks for the output file with the mstrCSV_Write_* values.</summary>
        Public Sub pfcCSV_Write_Main()
            Try
                Using dlg As New SaveFileDialog
                    dlg.Title = mstrCSV_Write_Title
                    dlg.InitialDirectory = mstrCSV_Write_Path
                    dlg.FileName = mstrCSV_Write_Name
                    dlg.Filter = mstrCSV_Write_Filter
                    If dlg.ShowDialog() <> DialogResult.OK Then
                        mintCSV_Write_Status = 1
                    ElseIf Len(dlg.FileName.Trim) = 0 Then
                        mintCSV_Write_Status = 2
                    Else
                        mstrCSV_Write_File_Name = dlg.FileName
                        If Not mstrCSV_Write_File_Name.ToUpper.EndsWith(mstrCSV_Write_Filter_Chk.ToUpper) Then
                            mstrCSV_Write_File_Name &= mstrCSV_Write_Filter_Chk.ToLower
                        End If
                        mstrCSV_Write_Path = IO.Path.GetDirectoryName(mstrCSV_Write_File_Name)
                        mintCSV_Write_Status = 0
                    End If
                End Using
            Catch ex As Exception
                mintCSV_Write_Status = 9
            End Try
        End Sub

        ''' <summary>Writes one line to the chosen file (Shift_JIS); False starts the file.</summary>
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
            Try
                Using objWriter As New IO.StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                    objWriter.WriteLine(strData)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class

End Namespace
