Imports System.Data.OleDb
Imports System.IO
Imports Xunit

''' <summary>
''' The rules that the migration rests on, through frmPrincipal made with an open connection.
''' </summary>
Public Class ReglasTests
    Inherits ConMuestras

    <Fact>
    Sub SoloSeCopianLasTablasDeLosDosFicherosFueraDeLaListaComun()
        Dim con = Muestras.Preparar("MODAS")
        ' Migrar returns the table names listed in the grid, so an excluded table must be absent
        ' from it.
        Dim tablas = Muestras.Migrar(con)

        Assert.DoesNotContain("tarifas_antiguas", tablas)
        Assert.DoesNotContain("Colores", tablas)
        Assert.DoesNotContain("articulos_baja", tablas)
        ' The old file's colour schemes are not merged in, and no row of articulos_baja reaches
        ' the new database.
        Assert.Equal(0L, Muestras.Valor(con, "select count(*) from Colores where id_color = 3"))
        Assert.Equal(0L, Muestras.Valor(con, "select count(*) from articulos_baja"))
        Assert.Contains("familias", tablas)
        Assert.Contains("cierre_caja", tablas)
    End Sub

    <Theory>
    <InlineData("PANADERIA", "familias", "clientes")>
    <InlineData("PELUQUERIA", "cierre_caja", "familias")>
    Sub CadaTipoDeTiendaDejaFueraSusTablas(nombre As String, dejada As String, copiada As String)
        ' Each shop type skips its own tables: PANADERIA leaves out familias but copies clientes,
        ' and PELUQUERIA leaves out cierre_caja but copies familias.
        Dim con = Muestras.Preparar(nombre)
        Dim tablas = Muestras.Migrar(con)

        Assert.DoesNotContain(dejada, tablas)
        ' The skipped table still exists in the new database; it is just left empty.
        Assert.Equal(0L, Muestras.Valor(con, "select count(*) from " & dejada))
        Assert.Contains(copiada, tablas)
    End Sub

    <Fact>
    Sub ElTpvVaciaLasVentasYGuardaLaBaseAnteriorEnFotos()
        Dim con = Muestras.Preparar("TPV")
        Dim fotos As String = Path.Combine(Application.StartupPath, "fotos")
        ' The folder is made beforehand and removed whatever the outcome. The migration is
        ' expected to leave tpv.mdb inside it.
        Directory.CreateDirectory(fotos)
        Try
            Muestras.Migrar(con)

            ' For TPV the sales tables end up empty, while clientes keeps its 3 rows.
            Assert.Equal(0L, Muestras.Valor(con, "select count(*) from cabecera_factura"))
            Assert.Equal(0L, Muestras.Valor(con, "select count(*) from detalle_factura"))
            Assert.Equal(3L, Muestras.Valor(con, "select count(*) from clientes"))
            Assert.True(File.Exists(Path.Combine(fotos, "tpv.mdb")))
        Finally
            Directory.Delete(fotos, True)
        End Try
    End Sub

    <Theory>
    <InlineData(-1, True)>
    <InlineData(30, False)>
    Sub LosValesSinUsarSoloDuranHasta2050ConCaducidadMenosUno(dias As Integer, hasta2050 As Boolean)
        Dim con = Muestras.Preparar("MODAS")
        ' The expiry setting is written into the old .mdb, opened separately through Anterior,
        ' before migrating.
        Dim caducidad As New OleDbCommand("update relaciones_fijas set daton = ? where indice = 'DiasCaducidadValeDescuento'", Muestras.Anterior("MODAS"))
        caducidad.Parameters.AddWithValue("daton", dias)
        caducidad.ExecuteNonQuery()
        Muestras.Migrar(con)

        ' With -1, unused vouchers (estado 0) expire on 1 January 2050 in this machine's short
        ' date format. With 30 they keep 31/12/2026. Used vouchers keep 31/12/2026 in both cases.
        Dim esperado As String = If(hasta2050, New Date(2050, 1, 1).ToShortDateString, "31/12/2026")
        Assert.Equal(esperado, Muestras.Valor(con, "select hasta from vales_descuento where estado = 0"))
        Assert.Equal("31/12/2026", Muestras.Valor(con, "select hasta from vales_descuento where estado = 1"))
    End Sub

    <Fact>
    Sub AceptarVaciaLasFacturasTemporalesYNoCopiaLasFormasDePagoHastaLa4()
        Dim con = Muestras.Preparar("MODAS")
        Muestras.Migrar(con)

        ' The temporary invoice tables ending in _1 are emptied, codes 3 and 4 are not copied, and
        ' FormaPago ends with 4 rows.
        Assert.Equal(0L, Muestras.Valor(con, "select count(*) from Cabecera_factura_1"))
        Assert.Equal(0L, Muestras.Valor(con, "select count(*) from Detalle_factura_1"))
        Assert.Equal(0L, Muestras.Valor(con, "select count(*) from FormaPago where codigo in (3, 4)"))
        Assert.Equal(4L, Muestras.Valor(con, "select count(*) from FormaPago"))
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Sub LaPantallaSeCierraSolaSiYaSeMigroOFaltaLaBaseAnterior(yaMigrada As Boolean)
        Dim con = Muestras.Preparar("MODAS")
        If yaMigrada Then
            ' Either an existing Migracion.Net mark or a missing MODAS.mdb must make the form hide
            ' itself as soon as it is shown.
            Call New AuxConexionBD(con).GrabacionBD("insert into relaciones_fijas (indice, datoa) values ('Migracion.Net', 'SI')")
        Else
            File.Delete(Path.Combine(Application.StartupPath, "MODAS.mdb"))
        End If
        Dim frm = Muestras.Principal(con)
        frm.Show()

        Assert.False(frm.Visible)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Sub SiNoSePuedeCopiarSeAvisaYLaMigracionQuedaPendiente(sinBaseAnterior As Boolean)
        Dim con = Muestras.Preparar("MODAS")
        Dim frm = Muestras.Principal(con)
        frm.Show()
        ' The failure is set up after Show, so the screen first opens normally. Then either the
        ' old file vanishes, or clientes is rebuilt with other columns.
        If sinBaseAnterior Then
            File.Delete(Path.Combine(Application.StartupPath, "MODAS.mdb"))
        Else
            Dim bd As New AuxConexionBD(con)
            bd.GrabacionBD("drop table clientes")
            bd.GrabacionBD("create table clientes (codigo INT, nombre TEXT, alta TEXT)")
        End If
        ' Exactly one message box is expected. Nothing is marked and no FormaPago row above 4 is
        ' copied, so the migration stays pending.
        Assert.Equal(1, Muestras.Mensajes(AddressOf frm.cmdAceptar.PerformClick))

        Assert.Equal(0L, Muestras.Valor(con, "select count(*) from relaciones_fijas where indice = 'Migracion.Net'"))
        Assert.Equal(0L, Muestras.Valor(con, "select count(*) from FormaPago where codigo > 4"))
        frm.Close()
    End Sub

End Class
