' Stand-in for the company's shared component clsCommDB (common class); not the original.
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization
Imports Npgsql

Namespace clsCommDB
    Public Class mclsCommDB

        ' The settings file (INI\Setting.xml beside the program), read and written with XmlSerializer.
        Public Structure XmlSetting
            Public Xml会社 As String
            Public Xml店舗 As String
            Public Xml名称 As String
            Public Xml端末 As String
            Public Xml端末名称 As String
            Public Xml担当者 As String
            Public Xml複数起動 As String
            Public Xmlオラクル As String
            Public XmlCSV_READ_PATH As String
            Public XmlCSV_READ_PATHLast As String
            Public XmlCSV_READ_Last As String
            Public XmlCSV_WRITE_PATH As String
            Public XmlCSV_WRITE_PATHLast As String
            Public XmlCSV_WRITE_Last As String
            Public XmlEXCEL_PATH As String
            Public XmlPDF_PATH As String
            Public XmlLOG_PATH As String
            Public XmlLOG As String
            Public Xml端末Level As String
            Public Xml担当Level As String
            Public XmlメンテMode As String
            Public Xml実行チェック As String
            Public XmlSuperPassWord As String
            Public XmlPrintNo As String
            Public Xml検索 As String
            Public Xml処理店舗 As String
            Public Xmlプリンター As String
            Public Xml週開始曜日 As String
            Public XmlTotalPage As String
        End Structure

        Public Xml初期設定 As XmlSetting
        Public mstrPATH As String
        Public mcnnMate As NpgsqlConnection
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mintPrintSEQ_999 As Integer
        Public mstrMsg_1 As String
        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String
        Public mintCSV_Write_Status As Integer

        Private Shared ReadOnly mencSJIS As Encoding = Encoding.GetEncoding("Shift_JIS")
        Private Shared ReadOnly mxsSetting As New XmlSerializer(GetType(XmlSetting))

        ' First row of a query as an array of values, Nothing when there is no row.
        ' The values are passed as parameters @p0, @p1, ...
        Friend Shared Function fncSQL_Row(ByVal cnn As NpgsqlConnection, ByVal strSQL As String, ByVal ParamArray objVal() As Object) As Object()
            Using cmd As New NpgsqlCommand(strSQL, cnn)
                For i As Integer = 0 To objVal.Length - 1
                    cmd.Parameters.Add(New NpgsqlParameter("p" & i, objVal(i)))
                Next
                Using rd As NpgsqlDataReader = cmd.ExecuteReader()
                    If Not rd.Read() Then Return Nothing
                    Dim objRow(rd.FieldCount - 1) As Object
                    rd.GetValues(objRow)
                    Return objRow
                End Using
            End Using
        End Function

        Private Function fncSettingFile() As String
            Return mstrPATH & "\INI\Setting.xml"
        End Function

        Public Function pfc共通開始(ByVal objForm As Object) As Boolean
            Try
                Using sr As New StreamReader(fncSettingFile(), mencSJIS)
                    Xml初期設定 = CType(mxsSetting.Deserialize(sr), XmlSetting)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub psb共通終了()
            Try
                Using sw As New StreamWriter(fncSettingFile(), False, mencSJIS)
                    mxsSetting.Serialize(sw, Xml初期設定)
                End Using
            Catch ex As Exception
                Console.Error.WriteLine(ex.Message)
            End Try
        End Sub

        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate = New NpgsqlConnection(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Function pfcGetSysDate() As Boolean
            Try
                Dim strNow As String = CStr(fncSQL_Row(mcnnMate, "select to_char(localtimestamp, 'YYYYMMDDHH24MISS')")(0))
                mintSYSDATE = CInt(strNow.Substring(0, 8))
                mintSYSDATE_Time = CInt(strNow.Substring(8))
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Function pfcGetRrinrSEQ_999() As Boolean
            Try
                mintPrintSEQ_999 = CInt(fncSQL_Row(mcnnMate, "select nextval('print_seq')")(0))
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
            Try
                Dim objRow() As Object = fncSQL_Row(mcnnMate, "select msg from msg where msg_no = @p0", intFrom)
                If objRow Is Nothing Then Return False
                mstrMsg_1 = CStr(objRow(0))
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub psbログ出力(ByVal strText As String)
            If Xml初期設定.XmlLOG <> "1" Then Return
            Try
                Dim datNow As Date = Now
                File.AppendAllText(Path.Combine(Xml初期設定.XmlLOG_PATH, "MT1052_" & datNow.ToString("yyyyMMdd") & ".log"),
                    datNow.ToString("yyyy'/'MM'/'dd HH:mm:ss") & "," & strText & vbCrLf, mencSJIS)
            Catch ex As Exception
                Console.Error.WriteLine(ex.Message)
            End Try
        End Sub

        ' Status: 0 file chosen and created, 1 cancelled, 2 no such folder, 9 I/O error.
        Public Function pfcCSV_Write_Main() As Boolean
            mstrCSV_Write_File_Name = ""
            If Not Directory.Exists(mstrCSV_Write_Path) Then
                mintCSV_Write_Status = 2
                Return False
            End If
            Try
                Using dlg As New SaveFileDialog()
                    dlg.Title = mstrCSV_Write_Title
                    dlg.InitialDirectory = mstrCSV_Write_Path
                    dlg.FileName = mstrCSV_Write_Name
                    dlg.Filter = mstrCSV_Write_Filter
                    If dlg.ShowDialog() <> DialogResult.OK Then
                        mintCSV_Write_Status = 1
                        Return False
                    End If
                    Dim strFile As String = dlg.FileName
                    If Not strFile.EndsWith(mstrCSV_Write_Filter_Chk, StringComparison.OrdinalIgnoreCase) Then strFile &= mstrCSV_Write_Filter_Chk
                    File.WriteAllText(strFile, "")
                    mstrCSV_Write_File_Name = strFile
                    mstrCSV_Write_Path = Path.GetDirectoryName(strFile)
                End Using
                mintCSV_Write_Status = 0
                Return True
            Catch ex As Exception
                mintCSV_Write_Status = 9
                Return False
            End Try
        End Function

        ' blnFlag False starts the file with strText as given; True appends strText as one line.
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnFlag As Boolean, ByVal strText As String) As Boolean
            Try
                If blnFlag Then
                    File.AppendAllText(mstrCSV_Write_File_Name, strText & vbCrLf, mencSJIS)
                Else
                    File.WriteAllText(mstrCSV_Write_File_Name, strText, mencSJIS)
                End If
                Return True
            Catch ex As Exception
                psbログ出力(strPGMID & "," & ex.Message)
                Return False
            End Try
        End Function

    End Class
End Namespace
