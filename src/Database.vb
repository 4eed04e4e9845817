' Wraps MySQL access: OpenDB builds a connection string from the Globais settings and opens it,
' ExecuteCmd and both OpenTable overloads run SQL on a connection the caller already opened, and
' ExecuteCmd2 opens and closes its own. No method throws to its caller; each shows the error in a
' MsgBox and returns False or Nothing.
Imports MySql.Data.MySqlClient

''' <summary>
''' Classe que manipula os itens do banco 
''' </summary>
Public Class Database
    ''' <summary>
    ''' Realiza a abertura da conexão com o banco
    ''' </summary>
    Public Function OpenDB(Optional timeout As Integer = 100) As MySqlConnection
        ' Stays Nothing when Open fails, after the error is shown, so callers must test the result
        ' before using it.
        Dim rtn As MySqlConnection = Nothing
        Dim str As String = "server={0};userid={1};password={2};database={3};pooling=false;Connect Timeout={4}; pooling='true'; Max Pool Size=400;charset=utf8;"
        ' Placeholders fill in order: host, user, password, schema and timeout in seconds, which
        ' defaults to 100.
        str = String.Format(str, Globais.tcpPath, Globais.userName, Globais.passWord, Globais.tcpName, timeout)
        rtn = New MySqlConnection(str)
        Try
            rtn.Open()
        Catch ex As Exception
            rtn = Nothing
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' Executa uma sql 
    ''' </summary>
    Public Overloads Function ExecuteCmd(cnx As MySqlConnection, sql As String, Optional timeout As Integer = 900) As Boolean
        ' Precondition: cnx must be a connection the caller has already opened, typically from
        ' OpenDB; it is neither opened nor closed here.
        If cnx.State = System.Data.ConnectionState.Closed Then
            MsgBox("Conexão esta fechada!")
            Return False
        End If

        Dim rtn As Integer = 0
        Try
            Dim cmd As New MySqlCommand(sql, cnx) With {.CommandTimeout = timeout}
            rtn = cmd.ExecuteNonQuery
        Catch ex As Exception
            MsgBox(ex.Message)
            rtn = -1
        End Try

        ' A failure stores -1 and gives False; a successful statement that changes zero rows still
        ' returns True.
        Return rtn > -1
    End Function

    'o metodo para evitar injection
    Public Overloads Function ExecuteCmd2(sql As String, Optional parameters As Object()() = Nothing, Optional timeout As Integer = 900) As Boolean
        Dim cnx As MySqlConnection = OpenDB()
        Dim cmd As MySqlCommand = Nothing
        If cnx Is Nothing OrElse cnx.State = System.Data.ConnectionState.Closed Then
            MsgBox("Conexão esta fechada!")
            Return False
        End If

        Dim rtn As Integer = 0
        Try
            cmd = New MySqlCommand(sql, cnx) With {.CommandTimeout = timeout}
            If parameters IsNot Nothing Then
                ' Each inner array is a name/value pair; for example {"@id", 5} binds @id to 5
                ' instead of concatenating the value into the SQL.
                For Each p In parameters
                    cmd.Parameters.AddWithValue(p(0), p(1))
                Next
            End If
            rtn = cmd.ExecuteNonQuery
        Catch ex As Exception
            MsgBox(ex.Message)
            rtn = -1
        End Try
        ' Closed after both success and a caught failure, since this call owns the connection.
        cnx.Close()
        Return rtn > -1
    End Function

    Public Overloads Function OpenTable(cnx As MySqlConnection, sql As String, Optional timeout As Integer = 900) As MySqlDataReader
        If cnx.State = System.Data.ConnectionState.Closed Then
            MsgBox("Conexão esta fechada!")
            Return Nothing
        End If

        ' The reader stays bound to cnx, so the caller must read it before closing the connection
        ' and close it before running another command there.
        Dim rtn As MySqlDataReader
        Try
            Dim cmd As New MySqlCommand(sql, cnx) With {.CommandTimeout = timeout}
            rtn = cmd.ExecuteReader
        Catch ex As Exception
            MsgBox(ex.Message)
            rtn = Nothing
        End Try

        Return rtn
    End Function
    'abre tabela com parametros
    Public Overloads Function OpenTable(cnx As MySqlConnection, sql As String, Optional parameters As Object()() = Nothing, Optional timeout As Integer = 900) As MySqlDataReader
        If cnx.State = System.Data.ConnectionState.Closed Then
            MsgBox("Conexão esta fechada!")
            Return Nothing
        End If

        Dim rtn As MySqlDataReader
        Try
            Dim cmd As New MySqlCommand(sql, cnx) With {.CommandTimeout = timeout}
            If parameters IsNot Nothing Then
                For Each p In parameters
                    cmd.Parameters.AddWithValue(p(0), p(1))
                Next
            End If
            rtn = cmd.ExecuteReader
        Catch ex As Exception
            MsgBox(ex.Message)
            rtn = Nothing
        End Try

        Return rtn
    End Function
End Class
