' Opens Jet OLE DB connections to a database file and turns text into SQL literals. m_Open skips
' empty names, then m_DataOpen builds the connection string with m_GetDataConnectionString and
' opens it. Open failures are printed to the console through ErrorSqlException rather than thrown.
' gcdb_TextNull produces quoted, numeric, LIKE-pattern or date literals.
Imports System.Data.OleDb
Imports System
Imports System.Text

Public Class CDB
    ''' <summary>
    ''' The shared methods below each declare their own local of this name, so none of them sets
    ''' this field.
    ''' </summary>
    Public m_DataConnection As OleDb.OleDbConnection

    '-----------------------------------------------------------------------------
    ' 関数名  ： gcdb_TextNull
    ' 機能    :  文字列をクォーテーション付きの文字列に変換する
    ' 戻り値  ： 戻り値
    ' 引き渡し： 
    '-----------------------------------------------------------------------------
    Public Shared Function gcdb_TextNull(ByVal istr_Text As String, ByVal iint_Mode As Integer) As String
        ' Any exception, such as non-numeric text in mode 2 or a bad date in the default case,
        ' makes the result "''".
        Try
            ' Every branch of the Select below overwrites this value.
            If istr_Text = "" Or IsNothing(istr_Text) = True Then
                ' 空白の時
                gcdb_TextNull = "''"
            End If

            Select Case iint_Mode
                ' Single quotes are doubled, so O'Neil becomes 'O''Neil'.
                Case 1
                    ' 数字以外のとき
                    gcdb_TextNull = "'" & Replace(istr_Text, "'", "''") & "'"
                Case 2
                    ' 数字の時
                    If istr_Text = "" Then
                        ' Assigning 0 to the String result yields "0".
                        gcdb_TextNull = 0
                    Else
                        ' Text that is not a number throws here and gives '' below.
                        gcdb_TextNull = CStr(CDec(istr_Text))
                    End If
                ' Wraps the text for a contains-style LIKE match, so ab becomes '%ab%'.
                Case 4
                    gcdb_TextNull = "'%" & Replace(istr_Text, "'", "''") & "%'"
                ' Any mode other than 1, 2 or 4 is treated as a date.
                Case Else
                    ' 日付型の時
                    If istr_Text = "" Then
                        gcdb_TextNull = "Null"
                    Else
                        gcdb_TextNull = "'" & Format(CDate(istr_Text), "yyyy/MM/dd HH:mm:ss") & "'"
                    End If
            End Select
        Catch ex As Exception
            gcdb_TextNull = "''"
        End Try
    End Function

    ''' <summary>
    ''' データベース接続文字列を取得する
    ''' </summary>
    ''' <param name="m_strDataName">参照データ</param>
    ''' <returns>アクセスDBへの接続文字列</returns>
    ''' <remarks></remarks>
    Public Shared Function m_GetDataConnectionString(ByVal m_strDataName As String) As String
        Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + m_strDataName + ";Persist Security Info=True"
    End Function


    'Summary
    ' OLE DB エラーの内容をコンソールへ出力する
    '
    ' 引数：ex OLE DB 例外
    '
    Public Shared Function ErrorSqlException(ByVal ex As System.Data.OleDb.OleDbException)
        Dim stBuilder As StringBuilder = New StringBuilder()

        Dim i As Integer
        ' Each error in the collection is listed with its index, message and source.
        For i = 0 To ex.Errors.Count - 1
            stBuilder.Append("Index #" + i.ToString() + ControlChars.CrLf + "Message: " + ex.Errors(i).Message + ControlChars.CrLf + "Source: " + ex.Errors(i).Source + ControlChars.CrLf)
        Next i
        Console.WriteLine(stBuilder.ToString())

    End Function

    '------------------------------------------------------------------
    ' DBへ接続する
    '
    ' 引数：strDataName DB名
    '
    ' 返り値：コネクション
    '
    Public Shared Function m_DataOpen(ByVal m_strDataName As String)
        Dim m_DataConnection As OleDbConnection = Nothing


        Try
            m_DataConnection = New OleDbConnection(m_GetDataConnectionString(m_strDataName))

            ' If Open fails with one of the caught exceptions, the connection object is still
            ' returned, unopened.
            m_DataConnection.Open()
        Catch ex As InvalidOperationException
            Console.WriteLine(ex.Message)
        Catch ex As OleDbException
            ErrorSqlException(ex)
        End Try

        Return m_DataConnection
    End Function

    Public Shared Function m_Open(ByVal strDataName As String)
        Dim m_DataConnection As OleDbConnection = Nothing

        ' Nothing compares equal to "" here, so an empty or Nothing name returns Nothing without
        ' connecting.
        If strDataName <> "" Then

            m_DataConnection = m_DataOpen(strDataName)
        End If

        Return m_DataConnection
    End Function
End Class
