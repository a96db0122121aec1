Imports System.Data.OleDb
Namespace Utilidades
    ''' <summary>
    ''' Paints forms with one of a few colour schemes; each scheme is background, text, focus and
    ''' text-box colour.
    ''' </summary>
    Public Class Colorear
        ReadOnly esquemas As Color()() = {
            New Color() {Color.FromArgb(30, 30, 30), Color.WhiteSmoke, Color.FromArgb(64, 64, 64), Color.Black},
            New Color() {Color.Navy, Color.White, Color.RoyalBlue, Color.MidnightBlue},
            New Color() {Color.WhiteSmoke, Color.Black, Color.LightYellow, Color.White}}
        Dim indice As Integer

        Public Sub New(conexion As OleDbConnection, disco As String, proc As String, nombre As String)
        End Sub

        ''' <summary>
        ''' Gives the form and its panels the background, every control the text colour and text
        ''' boxes the text-box colour.
        ''' </summary>
        Public Sub ColorearFormulario(formulario As Form)
            formulario.BackColor = esquemas(indice)(0)
            Pintar(formulario)
        End Sub

        Private Sub Pintar(padre As Control)
            For Each control As Control In padre.Controls
                control.ForeColor = Obtenercolorletra()
                If TypeOf control Is Panel Then control.BackColor = esquemas(indice)(0)
                If TypeOf control Is TextBox Then control.BackColor = ObtenercolorTextBox()
                Pintar(control)
            Next
        End Sub

        ''' <summary>
        ''' Moves to the next scheme, back to the first after the last.
        ''' </summary>
        Public Sub AumentarIndicecol()
            indice = (indice + 1) Mod esquemas.Length
        End Sub

        Public Function Obtenercolorletra() As Color
            Return esquemas(indice)(1)
        End Function

        Public Function ObtenerColor_Foco() As Color
            Return esquemas(indice)(2)
        End Function

        Public Function ObtenercolorTextBox() As Color
            Return esquemas(indice)(3)
        End Function
    End Class
End Namespace
