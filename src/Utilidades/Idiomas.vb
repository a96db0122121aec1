Imports System.Data.OleDb
Namespace Utilidades
    ''' <summary>
    ''' Translates a form's texts into the language of configuracion_conf.
    ''' </summary>
    Public Class Idiomas

        ''' <summary>
        ''' Each control whose text has a row for the language in traducciones gets the translated
        ''' text; the others keep theirs.
        ''' </summary>
        Public Sub TraducirFormulario(conexion As OleDbConnection, formulario As Form)
            Dim idioma As Object = New OleDbCommand("select idioma from [configuracion_conf]", conexion).ExecuteScalar()
            Traducir(conexion, formulario, idioma)
        End Sub

        Private Sub Traducir(conexion As OleDbConnection, padre As Control, idioma As Object)
            For Each control As Control In padre.Controls
                Dim comando As New OleDbCommand("select traduccion from [traducciones] where castellano=? and idioma=?", conexion)
                comando.Parameters.AddWithValue("castellano", control.Text)
                comando.Parameters.AddWithValue("idioma", idioma)
                Dim traduccion As Object = comando.ExecuteScalar()
                If traduccion IsNot Nothing Then control.Text = traduccion
                Traducir(conexion, control, idioma)
            Next
        End Sub
    End Class
End Namespace
