' Lets staff pick the display's port (Com1 to Com4 or USB), edit one text line, send it to the
' device through Visor.utVisor, and store the text and port in a table named "configuracion_"
' followed by the disk and processor identifiers. There are two ways in: the shared Instance
' property uses the parameterised constructor with the caller's connection and helpers, while the
' parameterless constructor reads the identifiers from informes.mdb and opens OtrosIdiomas.mdb
' itself. Both constructors end in lanzarPrincipal, which creates the controls, so no control
' exists before it runs. On Load, the default line is read, Com1 is preselected, and any saved row
' then overrides both. Accepting tests the device first, saves only if the test succeeds, and
' reloads the stored values.
Imports System.Data.OleDb
Public Class frmPrincipal


    Dim c_ConexionBD As Utilidades.ConexionBD

    ''' <summary>
    ''' Name read from row ID=1 of productosImagenes_Conf; it is used only to build the default text
    ''' when no saved row exists.
    ''' </summary>
    Dim linea1 As String
    ''' <summary>
    ''' Port chosen by the radio buttons, one of "Com1".."Com4" or "USB"; the same strings are
    ''' written to and matched against the multivoz column.
    ''' </summary>
    Dim Dato_Puerto As String
    Dim p_conexionAccesoDatos As OleDbConnection
    Dim p_conexionInformes As OleDbConnection
    Dim objTamaño As Utilidades.Redimensionar
    Dim objColor As Utilidades.Colorear
    Dim objVariablesComunes As Utilidades.VariablesIniciales
    Dim disco As String
    Dim procesador As String

    ''' <summary>
    ''' Form size that the last scaling started from; each resize handler passes it to CambiarTamaño
    ''' as the old size and then replaces it with the resulting size.
    ''' </summary>
    Dim anchoOriginal As Double
    Dim altoOriginal As Double
    Dim ElNombreIdioma As String
    Dim Tabla_Bd As String
    Dim BasedeDatos As String
    Dim col_Foco As Color
    ''' <summary>
    ''' Single open form handed out by Instance; FormClosing clears it.
    ''' </summary>
    Shared instancia As frmPrincipal
    Dim col_boton As Color
    Dim objidiomas As Utilidades.Idiomas


    ''' <summary>
    ''' Takes the disk and processor identifiers and the resizer from the caller instead of reading
    ''' them. objColor, ElNombreIdioma and BasedeDatos must be set before lanzarPrincipal, because
    ''' it colours and translates the form.
    ''' </summary>
    Public Sub New(conexion As OleDbConnection, disco As String, proc As String, tamaño As Utilidades.Redimensionar, idiomaTrad As String)

        objVariablesComunes = New Utilidades.VariablesIniciales
        p_conexionAccesoDatos = conexion
        c_ConexionBD = New Utilidades.ConexionBD(p_conexionAccesoDatos)
        Me.disco = disco
        Me.procesador = proc
        objColor = New Utilidades.Colorear(p_conexionAccesoDatos, Me.disco, Me.procesador, System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & vbCrLf & Me.GetType.ToString)
        objTamaño = tamaño
        ElNombreIdioma = idiomaTrad
        Tabla_Bd = disco & procesador
        AbroConexionInformes()
        BasedeDatos = obtenerNombreBD()
        lanzarPrincipal()

    End Sub

    ''' <summary>
    ''' Order matters: the identifiers are read first and the connection is opened next, because the
    ''' helpers built below take both.
    ''' </summary>
    Public Sub New()
        objVariablesComunes = New Utilidades.VariablesIniciales
        ObtenerDisco_Procesador(disco, procesador)
        AbroConeccionAccesoDatos()

        c_ConexionBD = New Utilidades.ConexionBD(p_conexionAccesoDatos)
        objTamaño = New Utilidades.Redimensionar(p_conexionAccesoDatos, disco, procesador)
        objColor = New Utilidades.Colorear(p_conexionAccesoDatos, Me.disco, Me.procesador, System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & vbCrLf & Me.GetType.ToString)

        Tabla_Bd = Me.disco & Me.procesador
        AbroConexionInformes()
        BasedeDatos = obtenerNombreBD()

        ' Castellano is the default; a non-null idioma in the first row of configuracion_conf
        ' replaces it, and any value other than Castellano makes TraducirFormulario translate the
        ' form.
        ElNombreIdioma = "Castellano"
        'coger el nombre del idioma que esta patrocinando a la aplicacion
        Dim dr1 As DataTableReader = c_ConexionBD.ConsultaBD_DataTableReader("select * from [configuracion_conf] ")
        If dr1.Read = True Then
            ElNombreIdioma = IIf(IsDBNull(dr1("idioma")), "Castellano", dr1("idioma"))
        End If

        lanzarPrincipal()

    End Sub

    Private Sub cmd_Salir_Click(sender As Object, e As EventArgs) Handles cmd_Salir.Click
        Me.Close()

    End Sub

    Private Sub frmPrincipal_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        c_ConexionBD = New Utilidades.ConexionBD(p_conexionAccesoDatos)
        ' Must run before PantallaInicial, because cargarConfiguracion uses linea1 when no saved
        ' row exists.
        carga_linea1()
        PantallaInicial()
        tmrIdiomas.Enabled = True

    End Sub

    Public Sub PantallaInicial()
        If BasedeDatos.Contains("INFORMATICA") Then
            Frame4.Visible = False
        End If

        ' Setting Checked raises CheckedChanged, so Dato_Puerto already holds "Com1" if no row is
        ' saved or the saved port is not recognised.
        opt_Com1.Checked = True

        cargarConfiguracion()

    End Sub

    Private Sub cmd_Ayuda_Click(sender As Object, e As EventArgs) Handles cmd_Ayuda.Click
        If System.IO.File.Exists(Application.StartupPath & "\v1.chm") Then
            Process.Start(Application.StartupPath & "\v1.chm")
        End If

    End Sub

    ''' <summary>
    ''' Late-bound on sender, so it works with any control that has BackColor; the focus colour and
    ''' the text-box colour both come from objColor.
    ''' </summary>
    Private Sub Control_GotFocus(sender As Object, e As EventArgs)
        sender.BackColor = objColor.ObtenerColor_Foco

    End Sub

    Private Sub Control_LostFocus(sender As Object, e As EventArgs)
        sender.BackColor = objColor.ObtenercolorTextBox

    End Sub

    ''' <summary>
    ''' Apostrophes are doubled so the values can sit inside SQL quotes, e.g. O'Neil becomes
    ''' O''Neil. If a row exists, the row whose donde equals disk and processor is updated;
    ''' otherwise a row is inserted. Reloading afterwards shows what was stored.
    ''' </summary>
    Public Sub GuardarConfiguracion(texto As String, puerto As String)

        Dim dr As DataTableReader = c_ConexionBD.ConsultaBD_DataTableReader("select * from [configuracion_" & disco & procesador & "]")

        texto = Replace(texto, "'", "''")
        puerto = Replace(puerto, "'", "''")

        Dim sql As String = ""
        If dr.Read = True Then
            c_ConexionBD.Update_BD_Local("configuracion_" & disco & procesador, "[Linea1]" & "='" & texto & "',[multivoz]='" & puerto & "'", "", False,
                          "[donde]='" & disco & procesador & "'", False, "", "", "", 0)

        Else

            ' Positional insert: the values go in table column order as text, port, and the disk
            ' plus processor key.
            sql = "insert into [configuracion_" & disco & procesador & "]" & " Values('" & texto & "','" & puerto & "','" & disco & procesador & "')"

            c_ConexionBD.GrabacionBD(sql)
        End If
        cargarConfiguracion()

    End Sub

    ''' <summary>
    ''' Reads only the first row. A multivoz value outside the five cases leaves the current radio
    ''' selection unchanged.
    ''' </summary>
    Public Sub cargarConfiguracion()

        Dim dr As DataTableReader = c_ConexionBD.ConsultaBD_DataTableReader("select * from [configuracion_" & disco & procesador & "]")

        If dr.Read = True Then
            Select Case dr("multivoz")
                Case "Com1"
                    opt_Com1.Checked = True
                Case "Com2"
                    opt_Com2.Checked = True
                Case "Com3"
                    opt_Com3.Checked = True
                Case "Com4"
                    opt_Com4.Checked = True
                Case "USB"
                    opt_USB.Checked = True

            End Select

            txtLinea1.Text = dr("linea1")
        Else
            Dim esp As Integer
            Dim cadEspacios As String
            ' Centres linea1 in 78 characters. With 20 characters, (78-20)/2 = 29 spaces go on
            ' each side, for 78 in total. With 21 characters, 28.5 rounds to even as 28, giving
            ' 77. If linea1 is empty or Nothing, Len gives 0 and there are 39 spaces per side. If
            ' linea1 is longer than 78, esp is negative and no padding is added.
            esp = (78 - Len(linea1)) / 2
            cadEspacios = construirEspacios(esp)
            txtLinea1.Text = cadEspacios & linea1 & cadEspacios


        End If
    End Sub

    Private Sub carga_linea1()
        Dim dr As DataTableReader = c_ConexionBD.ConsultaBD_DataTableReader("select nombre from [productosImagenes_Conf] where ID=1")


        If dr.Read = True Then
            linea1 = dr("nombre")
        End If


    End Sub
    ''' <summary>
    ''' Returns cant spaces; zero or a negative count gives an empty string because the loop does
    ''' not run.
    ''' </summary>
    Public Function construirEspacios(cant As Integer) As String
        Dim cad As String = ""

        For i = 1 To cant
            cad = cad & " "
        Next

        Return cad

    End Function

    ''' <summary>
    ''' Sends the current text to the port in Dato_Puerto and returns MostrarTexto's result; any
    ''' exception, including one from building utVisor, counts as a failure.
    ''' </summary>
    Private Function probar() As Boolean
        Dim aux As Boolean
        aux = False
        Try
            Dim visor As New Visor.utVisor(Dato_Puerto)

            aux = visor.MostrarTexto(txtLinea1.Text, "", "")

        Catch ex As Exception
            aux = False
        End Try
        Return aux

    End Function

    ''' <summary>
    ''' Only tests the device; nothing is saved.
    ''' </summary>
    Private Sub cmdProbar_Click(sender As Object, e As EventArgs) Handles cmdProbar.Click
        Dim aux As Boolean
        aux = probar()
        If aux = False Then
            Dim lstrMensaje As String
            lstrMensaje = "No se puede realizar la funcion..." & Chr(13) & Chr(10) & "La tabla esta vacia... (puerto paralelo)"
            MsgBox(lstrMensaje, MsgBoxStyle.Information, "Aviso")
        End If

    End Sub


    ''' <summary>
    ''' One handler serves all five buttons and re-derives the port from whichever is checked. A
    ''' switch raises two events, one for the unchecked button and one for the checked one, and both
    ''' set the same value.
    ''' </summary>
    Private Sub opt_Com1_CheckedChanged(sender As Object, e As EventArgs) Handles opt_Com1.CheckedChanged, opt_Com2.CheckedChanged, opt_Com3.CheckedChanged, opt_Com4.CheckedChanged, opt_USB.CheckedChanged

        If opt_Com1.Checked = True Then
            Dato_Puerto = "Com1"
        End If
        If opt_Com2.Checked = True Then
            Dato_Puerto = "Com2"
        End If
        If opt_Com3.Checked = True Then
            Dato_Puerto = "Com3"
        End If
        If opt_Com4.Checked = True Then
            Dato_Puerto = "Com4"
        End If
        If opt_USB.Checked = True Then
            Dato_Puerto = "USB"
        End If

    End Sub

    ''' <summary>
    ''' Saving is blocked unless the device accepts the text, so a stored configuration has been
    ''' tested on its port.
    ''' </summary>
    Private Sub cmdAceptar_Click(sender As Object, e As EventArgs) Handles cmdAceptar.Click
        If probar() = False Then
            Dim lstrMensaje As String
            lstrMensaje = "No se puede realizar la funcion..." & Chr(13) & Chr(10) & "La tabla esta vacia... (puerto paralelo)"
            MsgBox(lstrMensaje, MsgBoxStyle.Information, "Aviso")

        Else
            Me.GuardarConfiguracion(txtLinea1.Text, Dato_Puerto)
        End If

    End Sub

    Private Sub frHijo_Paint(sender As Object, e As PaintEventArgs) Handles frHijo.Paint

    End Sub

    ''' <summary>
    ''' Lets the next Instance call build a fresh form, since a closed form cannot be shown again.
    ''' </summary>
    Private Sub frmPrincipal_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        instancia = Nothing
    End Sub

    ''' <summary>
    ''' Shows the executing assembly's name when the title image is clicked.
    ''' </summary>
    Private Sub ImagenTitulo_Click(sender As Object, e As EventArgs) Handles ImagenTitulo.Click
        lblDll.Text = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
        lblDll.Visible = True
    End Sub

    ''' <summary>
    ''' When a form is already open it is activated and returned, and the arguments are ignored.
    ''' </summary>
    Public Shared ReadOnly Property Instance(conexion As OleDbConnection, disco As String, proc As String, tamaño As Utilidades.Redimensionar, idiomaTrad As String) As frmPrincipal
        Get

            If (instancia Is Nothing) Then
                instancia = New frmPrincipal(conexion, disco, proc, tamaño, idiomaTrad)
            Else
                instancia.Activate()
            End If

            Return instancia
        End Get
    End Property
    ''' <summary>
    ''' The only place InitializeComponent is called, so both constructors depend on it.
    ''' </summary>
    Public Sub lanzarPrincipal()


        InitializeComponent()
        AddHandler txtLinea1.GotFocus, AddressOf Control_GotFocus
        AddHandler txtLinea1.LostFocus, AddressOf Control_LostFocus
        objColor.ColorearFormulario(Me)
        Dim tamañoTexto As System.Drawing.Size
        objTamaño.ObtenerDimensiones(anchoOriginal, altoOriginal)
        ' The text box size is saved before the whole form is scaled and restored afterwards, so
        ' scaling leaves the display line's size unchanged; TextBox2 gets the same size and
        ' colours.
        tamañoTexto = Me.txtLinea1.Size
        Call objTamaño.CambiarTamaño(Me, Me.Width, Me.Height, anchoOriginal, altoOriginal, False)
        Me.txtLinea1.Size = tamañoTexto
        Me.txtLinea1.BackColor = Color.Black
        Me.txtLinea1.ForeColor = Color.LightGreen
        Me.TextBox2.Size = tamañoTexto
        Me.TextBox2.BackColor = Color.Black
        Me.TextBox2.ForeColor = Color.LightGreen

        ' The scaled size becomes the starting size for later resizes.
        anchoOriginal = Me.Width
        altoOriginal = Me.Height
        TraducirFormulario()
        col_boton = objColor.Obtenercolorletra()
        col_Foco = cmd_Salir.FlatAppearance.BorderColor

    End Sub
    Private Sub TraducirFormulario()
        If ElNombreIdioma <> "Castellano" Then
            objidiomas = New Utilidades.Idiomas
            objidiomas.TraducirFormulario(p_conexionAccesoDatos, Me)
        End If
    End Sub

    ''' <summary>
    ''' Only builds the connection to informes.mdb in the startup folder; it does not open it.
    ''' </summary>
    Public Sub AbroConexionInformes()
        Dim StrConeccionAccesoDatos As String = "Provider=Microsoft.Jet.OLEDB.4.0;Persist Security Info=False;Data Source=" + Application.StartupPath + "\informes.mdb"
        p_conexionInformes = New OleDbConnection(StrConeccionAccesoDatos)
    End Sub
    Private Sub AbroConeccionAccesoDatos()
        Dim StrConeccionAccesoDatos As String = "Provider=Microsoft.Jet.OLEDB.4.0;Persist Security Info=False;Data Source=" + Application.StartupPath + "\OtrosIdiomas.mdb"
        p_conexionAccesoDatos = New OleDbConnection(StrConeccionAccesoDatos)
        Try
            p_conexionAccesoDatos.Open()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Takes the file name up to its first dot, e.g. C:\App\OtrosIdiomas.mdb gives OTROSIDIOMAS. If
    ''' the connection string contains "central" or "audios" in any case, Database is used instead.
    ''' The result is upper-cased.
    ''' </summary>
    Public Function obtenerNombreBD() As String
        Dim Nom_BD = ""
        Nom_BD = Split(System.IO.Path.GetFileName(p_conexionAccesoDatos.DataSource), ".")(0)
        If LCase(p_conexionAccesoDatos.ConnectionString).Contains("central") Or LCase(p_conexionAccesoDatos.ConnectionString).Contains("audios") Then
            Nom_BD = p_conexionAccesoDatos.Database
        End If
        Return UCase(Nom_BD)
    End Function

    ''' <summary>
    ''' Records the size at the start of a drag, which ResizeEnd scales from.
    ''' </summary>
    Private Sub frmPrincipal_ResizeBegin(sender As Object, e As EventArgs) Handles MyBase.ResizeBegin
        anchoOriginal = Me.Width
        altoOriginal = Me.Height
    End Sub

    ''' <summary>
    ''' The form is set back to its old size, then CambiarTamaño scales it from the old to the new
    ''' size, and whatever size results becomes the new base.
    ''' </summary>
    Private Sub frmPrincipal_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
        Dim anchoNuevo As Double = Me.Width
        Dim altoNuevo As Double = Me.Height
        Me.Width = CInt(anchoOriginal)
        Me.Height = CInt(altoOriginal)
        objTamaño.CambiarTamaño(Me, anchoOriginal, altoOriginal, anchoNuevo, altoNuevo, False)
        anchoOriginal = Me.Width
        altoOriginal = Me.Height
    End Sub

    ''' <summary>
    ''' Maximising raises no ResizeBegin or ResizeEnd, so it is scaled here in the same way as a
    ''' drag.
    ''' </summary>
    Private Sub frmPrincipal_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        If Me.WindowState = FormWindowState.Maximized Then
            Dim anchoNuevo As Double = Me.Width
            Dim altoNuevo As Double = Me.Height
            Me.Width = CInt(anchoOriginal)
            Me.Height = CInt(altoOriginal)
            objTamaño.CambiarTamaño(Me, anchoOriginal, altoOriginal, anchoNuevo, altoNuevo, False)
            anchoOriginal = Me.Width
            altoOriginal = Me.Height
        End If
    End Sub

    Private Sub fr_Zoom1_Click(sender As Object, e As EventArgs) Handles fr_Zoom1.Click
        objTamaño.ReducirResolucion(Me)
    End Sub

    ''' <summary>
    ''' The hint labels are shown only while the pointer is over their button or flag.
    ''' </summary>
    Private Sub fr_Zoom1_MouseMove(sender As Object, e As MouseEventArgs) Handles fr_Zoom1.MouseMove
        LblInfo_Zoom1.Visible = True
    End Sub

    Private Sub fr_Zoom1_MouseLeave(sender As Object, e As EventArgs) Handles fr_Zoom1.MouseLeave
        LblInfo_Zoom1.Visible = False
    End Sub

    Private Sub fr_Zoom2_MouseMove(sender As Object, e As MouseEventArgs) Handles fr_Zoom2.MouseMove
        LblInfo_Zoom2.Visible = True
    End Sub

    Private Sub fr_Zoom2_MouseLeave(sender As Object, e As EventArgs) Handles fr_Zoom2.MouseLeave
        LblInfo_Zoom2.Visible = False
    End Sub

    Private Sub fr_Zoom3_MouseMove(sender As Object, e As MouseEventArgs) Handles fr_Zoom3.MouseMove
        LblInfo_Zoom3.Visible = True
    End Sub

    Private Sub fr_Zoom3_MouseLeave(sender As Object, e As EventArgs) Handles fr_Zoom3.MouseLeave
        LblInfo_Zoom3.Visible = False
    End Sub

    Private Sub fr_Zoom4_MouseMove(sender As Object, e As MouseEventArgs) Handles fr_Zoom4.MouseMove
        LblInfo_Zoom4.Visible = True
    End Sub

    Private Sub fr_Zoom4_MouseLeave(sender As Object, e As EventArgs) Handles fr_Zoom4.MouseLeave
        LblInfo_Zoom4.Visible = False
    End Sub

    Private Sub Bandera_MouseMove(sender As Object, e As MouseEventArgs) Handles Bandera.MouseMove
        lblInfo_bandera.Visible = True
    End Sub

    Private Sub Bandera_MouseLeave(sender As Object, e As EventArgs) Handles Bandera.MouseLeave
        lblInfo_bandera.Visible = False
    End Sub

    ''' <summary>
    ''' Moves to the next colour index and repaints the whole form with it.
    ''' </summary>
    Private Sub fr_Zoom2_Click(sender As Object, e As EventArgs) Handles fr_Zoom2.Click
        objColor.AumentarIndicecol()
        objColor.ColorearFormulario(Me)
    End Sub

    Private Sub fr_Zoom3_Click(sender As Object, e As EventArgs) Handles fr_Zoom3.Click

    End Sub

    ''' <summary>
    ''' Runs once: the timer disables itself, then Frame4's height is set to lbIdiomas.Top minus 5.
    ''' </summary>
    Private Sub tmrIdiomas_Tick(sender As Object, e As EventArgs) Handles tmrIdiomas.Tick
        tmrIdiomas.Enabled = False
        Frame4.Height = lbIdiomas.Top - 5
    End Sub

    ''' <summary>
    ''' Opens its own connection to informes.mdb and closes it after reading the first row of
    ''' VariablesIniciales, also when the read throws; with no row, both outputs stay empty. The
    ''' local c_ConexionBD hides the field of the same name.
    ''' </summary>
    Sub ObtenerDisco_Procesador(ByRef disco As String, ByRef procesador As String)
        disco = ""
        procesador = ""

        Dim StrConeccionAccesoDatos As String = "Provider=Microsoft.Jet.OLEDB.4.0;Persist Security Info=False;Data Source=" + Application.StartupPath + "\informes.mdb"
        Dim conexionLocal As OleDbConnection
        conexionLocal = New OleDbConnection(StrConeccionAccesoDatos)
        conexionLocal.Open()
        Try
            Dim c_ConexionBD As New Utilidades.ConexionBD(conexionLocal)
            Dim datosConsulta As DataTableReader
            datosConsulta = c_ConexionBD.ConsultaBD_DataTableReader("Select * from VariablesIniciales")
            If datosConsulta.Read Then
                disco = datosConsulta("Disco")
                procesador = datosConsulta("Procesador")
            End If
        Finally
            conexionLocal.Close()
        End Try

    End Sub
End Class
