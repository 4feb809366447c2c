Imports Utilidades
Imports Xunit

Public Class AltaImpresorasTests
    Inherits ConMuestras

    <Fact>
    Sub AñadirGuardaLaImpresoraDelTerminalYUnNombreVacioNada()
        Dim con = Muestras.Preparar("MODAS")
        Dim frm As New Ticket.frmAltaImpresoras(con, Muestras.Disco, Muestras.Procesador, New Redimensionar(con, Muestras.Disco, Muestras.Procesador), "Castellano")
        frm.Show()
        frm.cboImpresora.Text = "Ticket caja"
        frm.cmdAñadir.PerformClick()
        ' Two spaces trim to empty, so this second click must insert nothing and the count stays
        ' at 1.
        frm.cboImpresora.Text = "  "
        frm.cmdAñadir.PerformClick()

        Assert.Equal(1L, Muestras.Valor(con, "select count(*) from Impresoras"))
        ' The row carries the same identifier the form builds from Disco and Procesador.
        Assert.Equal("Ticket caja", Muestras.Valor(con, "select nombre from Impresoras where identificador = 'HD-5678CPU-1234'"))
        Assert.Equal({"Ticket caja"}, frm.lstImpresoras.Items.Cast(Of String))
        frm.Close()
    End Sub

End Class
