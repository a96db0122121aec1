Namespace Utilidades
    ''' <summary>
    ''' The form only constructs it.
    ''' </summary>
    Public Class VariablesIniciales
    End Class
End Namespace
