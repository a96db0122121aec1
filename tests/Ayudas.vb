' Helpers shared by the test classes: they open the program's database, write SQL to it, show a
' form and pump its messages, call protected event methods by reflection, and click a button while
' a timer closes any dialog the click opens. The assembly attribute runs the tests on an STA
' thread, as Windows Forms needs.
Imports System.Reflection
<Assembly: Apartment(Threading.ApartmentState.STA)>

Module Ayudas
    ''' <summary>Disco and Procesador of the shipped informes.mdb.</summary>
    Public Const Disco As String = "5E2A1C07", Procesador As String = "BFEBFBFF"

    Public Function Conexion(Optional archivo As String = Nothing) As System.Data.OleDb.OleDbConnection
        ' With no file given, the database beside the executable is opened; the backslash works on
        ' any platform because OleDbConnection turns \ into the folder separator.
        Dim c As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & If(archivo, Application.StartupPath & "\OtrosIdiomas.mdb"))
        c.Open()
        Return c
    End Function

    Public Sub Grabar(sql As String)
        Call New Utilidades.ConexionBD(Conexion()).GrabacionBD(sql)
    End Sub

    Public Function Mostrar(formulario As frmPrincipal) As frmPrincipal
        formulario.Show()
        Application.DoEvents()
        Return formulario
    End Function

    ''' <summary>Calls a protected On... method, as the user's mouse or keyboard would.</summary>
    Public Sub Lanzar(control As Control, metodo As String, Optional e As EventArgs = Nothing)
        control.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>Clicks the button, closes any message box it opens and returns that box's title.</summary>
    Public Function ClicConAviso(boton As Button) As String
        Dim aviso As String = ""
        ' PerformClick runs on this thread, so a modal box would block it; the timer ticks inside
        ' that box's message loop, keeps the title of each open form that is not frmPrincipal and
        ' closes it. When no box opens, aviso stays "".
        Dim reloj As New Timer With {.Interval = 200}
        AddHandler reloj.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                       If Not TypeOf f Is frmPrincipal Then aviso = f.Text : f.Close()
                                   Next
                               End Sub
        reloj.Start()
        boton.PerformClick()
        reloj.Dispose()
        Return aviso
    End Function
End Module
