' Stand-in for the LocucionVoz user control (spoken help), outside code that cannot be had here:
' an empty control holding the five properties the designer sets.
Namespace Global.LocucionVoz
    Public Class LocucionVoz
        Inherits UserControl
        Public Property AudiosBotonAyuda As String
        Public Property AudiosNomPrograma As String
        Public Property AudiosTipoProgramaAyuda As String
        Public Property CambiarTextoBoton As String
        Public Property IdAudio As String
    End Class
End Namespace
