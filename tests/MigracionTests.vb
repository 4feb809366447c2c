Imports Xunit

Public Class MigracionTests
    Inherits ConMuestras

    <Fact>
    Sub AceptarCopiaLasTablasComunesYMarcaLaMigracion()
        Dim con = Muestras.Preparar("MODAS")
        Dim frm = Muestras.Principal(con)
        frm.Show()
        frm.cmdAceptar.PerformClick()

        ' The grid has one row per copied table. Cells 1 and 2 hold Int64 counts, both 3 for the
        ' sample clientes.
        Dim clientes = frm.gridRegistros.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells(0).Value = "clientes")
        Assert.Equal(3L, clientes.Cells(1).Value)
        Assert.Equal(3L, clientes.Cells(2).Value)
        Assert.Equal(3L, Muestras.Valor(con, "select count(*) from clientes"))
        ' The migration marks itself in relaciones_fijas: Migracion.Net = "SI", and FechaMigracion
        ' holds today's date as dd/MM/yyyy text.
        Assert.Equal("SI", Muestras.Valor(con, "select datoa from relaciones_fijas where indice = 'Migracion.Net'"))
        Assert.Equal(Date.Now.ToString("dd/MM/yyyy"), Muestras.Valor(con, "select datoa from relaciones_fijas where indice = 'FechaMigracion'"))
        ' FormaPago rows above code 4 and the terminal's colour scheme are expected to arrive from
        ' the older database.
        Assert.Equal(11L, Muestras.Valor(con, "select sum(codigo) from FormaPago where codigo > 4"))
        Assert.Equal(7, Muestras.Valor(con, "select id_color from Opciones_terminal where identificador = 'HD-5678CPU-1234'"))
        ' The end-of-migration frame is shown once copying succeeds.
        Assert.True(frm.frFinMigracion.Visible)
        frm.Close()
    End Sub

End Class
