Imports System.IO
Imports Xunit

Public Class AuxConexionBDTests
    Inherits ConMuestras

    <Fact>
    Sub InsertarYActualizarDoblanLasComillasYGuardanLaTienda()
        Dim con = Muestras.Preparar("MODAS")
        Dim bd As New AuxConexionBD(con)
        ' Fields go as name=value pairs, each closed by "|". The apostrophes must survive into the
        ' stored text, and "12,5" is expected back as the number 12.5.
        bd.Insert_BD_Local("productos", "codigo=9|nombre=Camisa O'Neill|precio=12,5|unidadmedida=Unidades|", "Tienda1")
        bd.Update_BD_Local("productos", "nombre=Jersey d'Or|", "Tienda2", False, "codigo=9")

        Assert.Equal("Jersey d'Or", Muestras.Valor(con, "select nombre from productos where codigo = 9"))
        Assert.Equal(12.5, Muestras.Valor(con, "select precio from productos where codigo = 9"))
        Assert.Equal("Tienda2", Muestras.Valor(con, "select tienda from productos where codigo = 9"))
        ' A count of 1 shows that only the row written here carries a shop name.
        Assert.Equal(1L, Muestras.Valor(con, "select count(*) from productos where tienda <> ''"))
    End Sub

    <Fact>
    Sub SoloUnCambioDelCampoVigiladoGeneraIncidencia()
        Dim con = Muestras.Preparar("MODAS")
        Dim bd As New AuxConexionBD(con)
        ' The last argument names the watched field, closed by "||". Neither of these two updates
        ' may produce an Incidencias row.
        bd.Update_BD_Local("FormaPago", "posicion=2|", "", False, "codigo=2", True, "3", "posicion||")
        bd.Update_BD_Local("FormaPago", "nombre=Tarjeta|", "", False, "codigo=2", True, "3", "nombre||")
        Assert.Equal(0L, Muestras.Valor(con, "select count(*) from Incidencias"))

        ' With posicion watched and changed to 5, exactly one incident appears. It records the
        ' field name in Dato1 and the new value, as text, in Dato1_Nuevo.
        bd.Update_BD_Local("FormaPago", "posicion=5|", "", False, "codigo=2", True, "3", "posicion||")
        Assert.Equal(1L, Muestras.Valor(con, "select count(*) from Incidencias"))
        Assert.Equal("posicion", Muestras.Valor(con, "select Dato1 from Incidencias"))
        Assert.Equal("5", Muestras.Valor(con, "select Dato1_Nuevo from Incidencias"))
    End Sub

    <Fact>
    Sub SiFallaLaConsultaDeLaIncidenciaSeAvisaYSeActualizaSinIncidencia()
        Dim con = Muestras.Preparar("MODAS")
        Dim bd As New AuxConexionBD(con)
        ' Watching a field the table lacks makes the incident lookup fail. Exactly one message box
        ' is expected, yet posicion is still written as 7 and no incident is stored.
        Assert.Equal(1, Muestras.Mensajes(Sub() bd.Update_BD_Local("FormaPago", "posicion=7|", "", False, "codigo=2", True, "3", "no_existe||")))

        Assert.Equal(7, Muestras.Valor(con, "select posicion from FormaPago where codigo = 2"))
        Assert.Equal(0L, Muestras.Valor(con, "select count(*) from Incidencias"))
    End Sub

    <Fact>
    Sub ActualizarUnNumeroSinValorLoDejaACero()
        Dim con = Muestras.Preparar("MODAS")
        ' An empty value for a numeric field raises no message box and stores 0.
        Assert.Equal(0, Muestras.Mensajes(Sub() Call New AuxConexionBD(con).Update_BD_Local("FormaPago", "posicion=|", "", False, "codigo=2")))

        Assert.Equal(0, Muestras.Valor(con, "select posicion from FormaPago where codigo = 2"))
    End Sub

    <Theory>
    <InlineData("Tienda1", "t_tienda1.sql")>
    <InlineData("Servidor", "s_servidor1.sql")>
    Sub ConMigracionLaSentenciaSeApuntaEnElFicheroDeLaTienda(tienda As String, fichero As String)
        Dim con = Muestras.Preparar("MODAS")
        ' The log file must already exist beside the assembly. Its name follows the shop:
        ' t_tienda1.sql for Tienda1, s_servidor1.sql for Servidor.
        Dim ruta As String = Path.Combine(Path.GetDirectoryName(GetType(AuxConexionBD).Assembly.Location), fichero)
        File.WriteAllText(ruta, "")
        Try
            Call New AuxConexionBD(con).Delete_BD_Local("FormaPago", tienda, True, "codigo=2")

            ' The statement is logged exactly as built and also runs locally, leaving one
            ' FormaPago row.
            Assert.Equal({"Delete from FormaPago where codigo=2"}, File.ReadAllLines(ruta))
            Assert.Equal(1L, Muestras.Valor(con, "select count(*) from FormaPago"))
        Finally
            File.Delete(ruta)
        End Try
    End Sub

    <Fact>
    Sub UnaSentenciaQueFallaNoSeApuntaEnElFichero()
        Dim con = Muestras.Preparar("MODAS")
        Dim ruta As String = Path.Combine(Path.GetDirectoryName(GetType(AuxConexionBD).Assembly.Location), "t_tienda1.sql")
        File.WriteAllText(ruta, "")
        Try
            ' An unknown column makes the delete fail. One message box is shown and the file stays
            ' empty, so only statements that ran get logged.
            Assert.Equal(1, Muestras.Mensajes(Sub() Call New AuxConexionBD(con).Delete_BD_Local("FormaPago", "Tienda1", True, "no_existe=2")))

            Assert.Empty(File.ReadAllLines(ruta))
        Finally
            File.Delete(ruta)
        End Try
    End Sub

End Class
