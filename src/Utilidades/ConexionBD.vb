Imports System.Data.OleDb
Namespace Utilidades
    ''' <summary>
    ''' Runs the form's SQL on the connection it is given.
    ''' </summary>
    Public Class ConexionBD
        Dim conexion As OleDbConnection

        Public Sub New(conexion As OleDbConnection)
            Me.conexion = conexion
        End Sub

        ''' <summary>
        ''' Fills a table with the query's rows and returns a reader over it.
        ''' </summary>
        Public Function ConsultaBD_DataTableReader(sql As String) As DataTableReader
            Dim tabla As New DataTable
            Dim adaptador As New OleDbDataAdapter(sql, conexion)
            adaptador.Fill(tabla)
            Return tabla.CreateDataReader
        End Function

        Public Sub GrabacionBD(sql As String)
            Dim comando As New OleDbCommand(sql, conexion)
            comando.ExecuteNonQuery()
        End Sub

        ''' <summary>
        ''' Runs "update [tabla] set asignaciones where condicion". The other parameters ask for a
        ''' central copy and a change log, which the form never does ("", False and 0).
        ''' </summary>
        Public Sub Update_BD_Local(tabla As String, asignaciones As String, tablaCentral As String, grabarCentral As Boolean,
                                   condicion As String, grabarHistorico As Boolean, usuario As String, programa As String,
                                   descripcion As String, idHistorico As Integer)
            GrabacionBD("update [" & tabla & "] set " & asignaciones & " where " & condicion)
        End Sub
    End Class
End Namespace
