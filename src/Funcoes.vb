' Reads the volume serial number of drive C: through WMI. SerialDoDisco gets the Win32_LogicalDisk
' object from DiscoInfo, loads its properties with Get and returns the serial as a string.
Imports System.Management

Public Class Funcoes

    ''' <summary>
    ''' Returns the volume serial number of drive C: from WMI.
    ''' </summary>
    Public Function SerialDoDisco() As String
        Try
            Dim Disco As ManagementObject = DiscoInfo("C")
            Disco.[Get]()
            Return Disco("VolumeSerialNumber").ToString()
        Catch
            Throw
        End Try
    End Function

    Private Function DiscoInfo(strDrive As String) As ManagementObject
        ' An empty or Nothing drive letter falls back to C.
        If strDrive = "" OrElse strDrive Is Nothing Then
            strDrive = "C"
        End If
        Try
            Return New ManagementObject("Win32_LogicalDisk.DeviceID=""" & strDrive & ":""")
        Catch
            Throw
        End Try
    End Function


End Class
