''' <summary>
''' Tests of what the form does through Redimensionar, Colorear and Idiomas: scaling controls after
''' a resize, zooming down, cycling colour schemes, the focus colour and an English translation.
''' </summary>
Public Class PruebasUtilidades

    <Test> Public Sub RedimensionarEscalaLosControlesYReduce()
        Dim f = Mostrar(New frmPrincipal)
        Dim izquierda = f.cmdProbar.Left, ancho = f.cmdProbar.Width
        Lanzar(f, "OnResizeBegin")
        ' Halving the width between ResizeBegin and ResizeEnd should halve cmdProbar's left edge
        ' and width; the delta of 1 allows for CInt rounding.
        f.Width \= 2
        Lanzar(f, "OnResizeEnd")
        Assert.AreEqual(izquierda / 2, f.cmdProbar.Left, 1)
        Assert.AreEqual(ancho / 2, f.cmdProbar.Width, 1)
        Dim anchoFormulario = f.Width
        f.fr_Zoom1.PerformClick()
        Assert.Less(f.Width, anchoFormulario)
        f.Close()
    End Sub

    <Test> Public Sub ColoresCambianVuelvenAlPrimeroYMarcanElFoco()
        Dim f = Mostrar(New frmPrincipal)
        Dim primero = f.BackColor
        Dim pasos = 0
        Do
            f.fr_Zoom2.PerformClick()
            pasos += 1
        Loop Until f.BackColor = primero Or pasos = 10
        Assert.IsTrue(pasos > 1 And pasos < 10, pasos.ToString)
        Dim normal = f.txtLinea1.BackColor
        Lanzar(f.txtLinea1, "OnGotFocus")
        Assert.AreNotEqual(normal, f.txtLinea1.BackColor)
        Lanzar(f.txtLinea1, "OnLostFocus")
        Assert.AreEqual(normal, f.txtLinea1.BackColor)
        f.Close()
    End Sub

    <Test> Public Sub IdiomaIngles()
        Grabar("update [configuracion_conf] set idioma='English'")
        Try
            Dim f = New frmPrincipal
            Assert.AreEqual("Pole display setup", f.lblTitulo.Text)
            Assert.AreEqual("Exit", f.cmd_Salir.Text)
            f.Dispose()
        Finally
            ' Castellano is restored in Finally, so later tests still see Spanish texts even when
            ' an assertion here fails.
            Grabar("update [configuracion_conf] set idioma='Castellano'")
        End Try
    End Sub
End Class
