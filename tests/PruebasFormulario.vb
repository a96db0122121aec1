''' <summary>
''' Tests of frmPrincipal's Instance accessor, its start-up state, saving the configuration, the
''' hover labels and exit, the language-list timer and hiding Frame4 when the database is named
''' Informatica. Before each test the configuration table named from Disco and Procesador is
''' emptied, so every form starts with no saved configuration.
''' </summary>
Public Class PruebasFormulario

    <SetUp> Public Sub Vaciar()
        Grabar("delete from [configuracion_" & Disco & Procesador & "]")
    End Sub

    <Test> Public Sub InstanceDaLaMismaVentanaHastaQueSeCierra()
        Dim primera = frmPrincipal.Instance(Conexion(), Disco, Procesador, New Utilidades.Redimensionar(Nothing, "", ""), "Castellano")
        ' The second call passes empty arguments; getting the same object back shows that they are
        ' ignored while the first window is still open.
        Assert.AreSame(primera, frmPrincipal.Instance(Nothing, "", "", Nothing, ""))
        Mostrar(primera).Close()
        Dim segunda = frmPrincipal.Instance(Conexion(), Disco, Procesador, New Utilidades.Redimensionar(Nothing, "", ""), "Castellano")
        Assert.AreNotSame(primera, segunda)
        segunda.Dispose()
    End Sub

    <Test> Public Sub NewLeeIdentificadoresEIdiomaYCentraElNombre()
        Dim f = Mostrar(New frmPrincipal)
        ' With the configuration table empty, the test expects the shop name padded with 30 spaces
        ' on each side and Com1 as the chosen port.
        Assert.AreEqual(Space(30) & "Tienda de Ejemplo" & Space(30), f.txtLinea1.Text)
        Assert.IsTrue(f.opt_Com1.Checked)
        Assert.AreEqual("Configuración del visor", f.lblTitulo.Text)
        Assert.IsTrue(f.Frame4.Visible)
        f.Close()
    End Sub

    <Test> Public Sub GuardarInsertaLuegoActualizaYConservaApostrofos()
        Dim f = Mostrar(New frmPrincipal)
        ' Both calls work on the same emptied table: the first has to insert a row, the second has
        ' to update it, and the apostrophe in O'Neil must come back unchanged.
        f.GuardarConfiguracion("uno", "Com2")
        Assert.IsTrue(f.opt_Com2.Checked)
        Assert.AreEqual("uno", f.txtLinea1.Text)
        f.GuardarConfiguracion("O'Neil", "USB")
        Assert.IsTrue(f.opt_USB.Checked)
        Assert.AreEqual("O'Neil", f.txtLinea1.Text)
        f.Close()
    End Sub

    <Test> Public Sub TituloSuspensionYSalir()
        Dim f = Mostrar(New frmPrincipal)
        f.ImagenTitulo.PerformClick()
        Assert.IsTrue(f.lblDll.Visible)
        Assert.AreEqual("Visor", f.lblDll.Text)
        For Each par As Control() In {New Control() {f.fr_Zoom1, f.LblInfo_Zoom1}, New Control() {f.fr_Zoom2, f.LblInfo_Zoom2}, New Control() {f.fr_Zoom3, f.LblInfo_Zoom3}, New Control() {f.fr_Zoom4, f.LblInfo_Zoom4}, New Control() {f.Bandera, f.lblInfo_bandera}}
            Lanzar(par(0), "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0))
            Assert.IsTrue(par(1).Visible, par(1).Name)
            Lanzar(par(0), "OnMouseLeave")
            Assert.IsFalse(par(1).Visible, par(1).Name)
        Next
        f.cmd_Salir.PerformClick()
        Assert.IsTrue(f.IsDisposed)
    End Sub

    <Test> Public Sub ElTemporizadorRecogeLaListaDeIdiomas()
        Dim f = Mostrar(New frmPrincipal)
        Dim limite = Now.AddSeconds(5)
        ' The loop waits at most five seconds for tmrIdiomas to switch itself off; the check then
        ' expects Frame4 to end 5 pixels above lbIdiomas.
        While f.tmrIdiomas.Enabled And Now < limite
            Application.DoEvents()
        End While
        Assert.AreEqual(f.lbIdiomas.Top - 5, f.Frame4.Height)
        f.Close()
    End Sub

    <Test> Public Sub LaBaseInformaticaOcultaFrame4()
        ' The copy differs from the default database only in its file name, so a hidden Frame4 can
        ' only come from that name.
        Dim archivo = IO.Path.Combine(IO.Path.GetTempPath, "Informatica.mdb")
        IO.File.Copy(Application.StartupPath & "/OtrosIdiomas.mdb", archivo, True)
        Dim f = Mostrar(New frmPrincipal(Conexion(archivo), Disco, Procesador, New Utilidades.Redimensionar(Nothing, "", ""), "Castellano"))
        Assert.IsFalse(f.Frame4.Visible)
        f.Close()
    End Sub
End Class
