Imports System.Data.OleDb
Namespace Utilidades
    ''' <summary>
    ''' Scales a form and everything in it to a new size.
    ''' </summary>
    Public Class Redimensionar

        Public Sub New(conexion As OleDbConnection, disco As String, proc As String)
        End Sub

        ''' <summary>
        ''' The size forms are scaled to at start: the primary screen's working area.
        ''' </summary>
        Public Sub ObtenerDimensiones(ByRef ancho As Double, ByRef alto As Double)
            ancho = Screen.PrimaryScreen.WorkingArea.Width
            alto = Screen.PrimaryScreen.WorkingArea.Height
        End Sub

        ''' <summary>
        ''' Multiplies the form's size, and each control's location and size, by new/old in each
        ''' direction.
        ''' </summary>
        Public Sub CambiarTamaño(formulario As Form, anchoViejo As Double, altoViejo As Double, anchoNuevo As Double, altoNuevo As Double, fuente As Boolean)
            Dim rx As Double = anchoNuevo / anchoViejo
            Dim ry As Double = altoNuevo / altoViejo
            formulario.Width = CInt(formulario.Width * rx)
            formulario.Height = CInt(formulario.Height * ry)
            Escalar(formulario, rx, ry)
        End Sub

        Private Sub Escalar(padre As Control, rx As Double, ry As Double)
            For Each control As Control In padre.Controls
                control.SetBounds(CInt(control.Left * rx), CInt(control.Top * ry), CInt(control.Width * rx), CInt(control.Height * ry))
                Escalar(control, rx, ry)
            Next
        End Sub

        ''' <summary>
        ''' Makes the form a tenth smaller.
        ''' </summary>
        Public Sub ReducirResolucion(formulario As Form)
            CambiarTamaño(formulario, formulario.Width, formulario.Height, formulario.Width * 0.9, formulario.Height * 0.9, False)
        End Sub
    End Class
End Namespace
