''' <summary>
''' Tests that accepting sends the text to the pole display and saves it, and that a device that
''' cannot be opened or an unassigned port shows a warning and saves nothing. The configuration
''' table is emptied before each test.
''' </summary>
Public Class PruebasVisor

    <SetUp> Public Sub Vaciar()
        Grabar("delete from [configuracion_" & Disco & Procesador & "]")
    End Sub

    <Test> Public Sub AceptarMuestraElTextoEnElVisorYLoGuarda()
        Dim script = IO.Path.Combine(Application.StartupPath, "../../../../stubs/visor-display.sh")
        ' The script is started with sh; the test waits up to five seconds for
        ' /tmp/visor-prueba.display to appear before it shows the form, and it collects all the
        ' script's standard output.
        Dim visor = New Diagnostics.Process With {.StartInfo = New Diagnostics.ProcessStartInfo("sh", script & " /tmp/visor-prueba") With {.UseShellExecute = False, .RedirectStandardOutput = True}}
        visor.Start()
        Try
            Dim recibido As New Text.StringBuilder
            ' Read blocks until output arrives, so it runs on its own thread; the lock guards the
            ' builder that the polling loop on the test thread also reads.
            Dim lector As New Threading.Thread(Sub()
                                                      Dim c As Integer = visor.StandardOutput.Read()
                                                      While c >= 0
                                                          SyncLock recibido
                                                              recibido.Append(ChrW(c))
                                                          End SyncLock
                                                          c = visor.StandardOutput.Read()
                                                      End While
                                                  End Sub)
            lector.Start()
            Dim limite = Now.AddSeconds(5)
            While Not IO.File.Exists("/tmp/visor-prueba.display") And Now < limite
                Threading.Thread.Sleep(50)
            End While
            Dim f = Mostrar(New frmPrincipal)
            f.txtLinea1.Text = "Hola cliente"
            Assert.AreEqual("", ClicConAviso(f.cmdAceptar))
            limite = Now.AddSeconds(5)
            While Not recibido.ToString.Contains("Hola cliente") And Now < limite
                Threading.Thread.Sleep(50)
            End While
            Assert.That(recibido.ToString, Does.Contain("Hola cliente"))
            f.Close()
            Assert.AreEqual("Hola cliente", Mostrar(New frmPrincipal).txtLinea1.Text)
        Finally
            ' pkill matches the full command line, so the process started with /tmp/visor-prueba
            ' ends even when an assertion fails.
            Diagnostics.Process.Start("pkill", "-f /tmp/visor-prueba").WaitForExit()
        End Try
    End Sub

    <Test> Public Sub DispositivoInexistenteOPuertoSinAsignarFallaYNoGuarda()
        ' If appSettings gives no device for Com2 that can be opened, the exception is raised
        ' inside MostrarTexto's Try, so it returns False without any form involved.
        Assert.IsFalse(New utVisor("Com2").MostrarTexto("x", "", ""))
        Dim f = Mostrar(New frmPrincipal)
        f.opt_USB.Checked = True
        f.txtLinea1.Text = "no guardar"
        Assert.AreEqual("Aviso", ClicConAviso(f.cmdProbar))
        Assert.AreEqual("Aviso", ClicConAviso(f.cmdAceptar))
        f.Close()
        Assert.AreNotEqual("no guardar", Mostrar(New frmPrincipal).txtLinea1.Text)
    End Sub
End Class
