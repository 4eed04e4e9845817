''' <summary>
''' Program-wide settings: the server, schema and credentials that Database.OpenDB puts into its
''' connection string, fields for the current user and mail addresses, and the SMTP account for
''' order mail.
''' </summary>
Module Globais
    'caminho do app
    Public appPath As String = Application.StartupPath
    'caminho do tcp do servidor
    Public tcpPath As String = "db.example"
    Public tcpName As String = "app_catalog" 'ja no banco definitivo
    Public userName As String = "app_user"
    Public passWord As String = "<DB_PASSWORD>"
    Public usuario As String = Nothing
    Public email As String = Nothing
    Public ccopia As String = Nothing

    Public email_pedido As String = "pedidos@loja.example"
    Public pwd_pedido As String = "<SMTP_PASSWORD>"
    Public host As String = "smtp.titan.email"
    Public port As Integer = 587
    Public EnableSsl As Boolean = False
End Module
