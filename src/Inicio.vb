Imports System.Configuration

''' <summary>
''' Starts the catalogue. The command line gives the customer's name, e-mail and an optional copy
''' address: netCatalogo "Nome" email [copia].
''' </summary>
Module Inicio

    Sub Main(args As String())
        Application.Run(NovoCatalogo(args))
    End Sub

    ''' <summary>
    ''' Takes the bootstrap connection from App.config where it is set, keeping Globais' defaults
    ''' otherwise, and hands the customer to a new catalogue.
    ''' </summary>
    Public Function NovoCatalogo(args As String()) As nCatalogo
        Dim config = ConfigurationManager.AppSettings
        tcpPath = If(config("tcpPath"), tcpPath)
        tcpName = If(config("tcpName"), tcpName)
        userName = If(config("userName"), userName)
        passWord = If(config("passWord"), passWord)
        usuario = If(args.Length > 0, args(0), "")
        email = If(args.Length > 1, args(1), "")
        ccopia = If(args.Length > 2, args(2), "")

        Dim catalogo As New nCatalogo
        catalogo.setUsuario = usuario
        catalogo.setEmail = email
        catalogo.setCcopia = ccopia
        Return catalogo
    End Function

End Module
