Imports System.Configuration
Imports System.IO.Ports
''' <summary>
''' The customer pole display on one of the form's ports; the device each port name stands for is
''' set in the appSettings of the exe's config file.
''' </summary>
Public Class utVisor
    ReadOnly dispositivo As String

    Public Sub New(puerto As String)
        dispositivo = ConfigurationManager.AppSettings(puerto)
    End Sub

    ''' <summary>
    ''' Writes the non-empty lines; False when the port cannot be opened or written.
    ''' </summary>
    Public Function MostrarTexto(linea1 As String, linea2 As String, linea3 As String) As Boolean
        Try
            Using puerto As New SerialPort(dispositivo)
                puerto.Open()
                For Each linea In {linea1, linea2, linea3}
                    If linea <> "" Then puerto.Write(linea)
                Next
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
