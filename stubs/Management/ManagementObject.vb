' Stand-in for WMI (System.Management), which this machine lacks: only what Funcoes calls.
' It answers a Win32_LogicalDisk's VolumeSerialNumber with 8 hex digits derived from this
' machine's id and the disk's name.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Namespace System.Management

    Public Class ManagementObject

        Private ReadOnly _path As String
        Private _serial As String

        Public Sub New(path As String)
            _path = path
        End Sub

        ''' <summary>
        ''' Reads the serial of the disk that the path names.
        ''' </summary>
        Public Sub [Get]()
            Dim id As String = Environment.MachineName
            For Each arquivo In {"/etc/machine-id", "/var/lib/dbus/machine-id"}
                If File.Exists(arquivo) Then
                    id = File.ReadAllText(arquivo).Trim()
                    Exit For
                End If
            Next
            Using md5 As MD5 = MD5.Create()
                Dim hash = md5.ComputeHash(Encoding.UTF8.GetBytes(id & "|" & _path))
                _serial = BitConverter.ToString(hash, 0, 4).Replace("-", "")
            End Using
        End Sub

        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                If propertyName = "VolumeSerialNumber" Then Return _serial
                Throw New ArgumentException("Not found: " & propertyName)
            End Get
        End Property

    End Class

End Namespace
