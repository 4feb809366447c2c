Imports Utilidades
Imports Xunit

Public Class UtilidadesTests
    Inherits ConMuestras

    <Fact>
    Sub LasEtiquetasTomanElColorDeLetraDelTerminal()
        ' Colours are compared through ToArgb because Color equality also compares names. Both
        ' labels must take the scheme's letra value.
        Dim frm = Muestras.Principal(Muestras.Preparar("MODAS"))
        Assert.Equal(Color.FromArgb(-128).ToArgb(), frm.Label1.ForeColor.ToArgb())
        Assert.Equal(Color.FromArgb(-128).ToArgb(), frm.lblTitulo.ForeColor.ToArgb())
    End Sub

    <Fact>
    Sub SinEsquemaElFormularioGuardaSusColores()
        Dim con = Muestras.Preparar("MODAS")
        ' With every terminal pointed at id_color 1, no scheme is expected, so Label1 keeps its
        ' designed WhiteSmoke.
        Call New AuxConexionBD(con).GrabacionBD("update Opciones_terminal set id_color = 1")
        Dim frm = Muestras.Principal(con)
        Assert.Equal(Color.WhiteSmoke.ToArgb(), frm.Label1.ForeColor.ToArgb())
    End Sub

    <Fact>
    Sub ElFormularioSeAjustaALaPantallaDelTerminalConSusControlesYFuentes()
        Dim frm = Muestras.Principal(Muestras.Preparar("MODAS"))
        ' 1152×864 is the terminal's stored size. Buttons and fonts are expected to come out
        ' larger than designed.
        Assert.Equal(1152, frm.Width)
        Assert.Equal(864, frm.Height)
        Assert.True(frm.cmd_Salir.Width > 180)
        Assert.True(frm.Label1.Font.Size > 14.25)
    End Sub

    <Fact>
    Sub LaVentanaDeEsperaTomaElAnchoDadoSinCambiarLasFuentes()
        Dim con = Muestras.Preparar("MODAS")
        ' frmEspera keeps the given width of 507 and the given location, and its label font stays
        ' at 15.75 pt.
        Dim espera As New frmEspera("clientes", New Point(10, 20), New Size(507, 60), New Colorear(con, Muestras.Disco, Muestras.Procesador, ""), New Redimensionar(con, Muestras.Disco, Muestras.Procesador), "Castellano")
        Assert.Equal(507, espera.Width)
        Assert.Equal(231, espera.Label4.Width)
        Assert.Equal(15.75!, espera.Label4.Font.Size)
        Assert.Equal("clientes", espera.lblNomTabla.Text)
        Assert.Equal(New Point(10, 20), espera.Location)
    End Sub

    <Fact>
    Sub OtroIdiomaTraduceLosTextosQueTienenTraduccion()
        ' Texts that have a Catalan row are replaced. Button1 is expected to read "Terminar"
        ' afterwards as well.
        Dim frm = Muestras.Principal(Muestras.Preparar("MODAS"), "Catalan")
        Assert.Equal("Sortir", frm.cmd_Salir.Text)
        Assert.Equal("Acceptar", frm.cmdAceptar.Text)
        Assert.Equal("Terminar", frm.Button1.Text)
    End Sub

End Class
