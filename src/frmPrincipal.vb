Imports Utilidades
Imports System.Threading
Imports System.Data.OleDb
Imports Ticket

Public Class frmPrincipal
    Private contraseñaCambiada As Boolean = False
    Dim nomtabla As String = ""
    Dim bd As AuxConexionBD
    Dim con_anterior As OleDb.OleDbConnection
    Dim con As OleDb.OleDbConnection
    Dim conexionInformes As OleDb.OleDbConnection
    Dim tam As Redimensionar
    Dim col As Colorear
    Dim var As New VariablesIniciales
    Dim disco_num As String
    Dim procesador As String
    Dim anchoOrigen As Double
    Dim altoOrigen As Double
    Dim idioma As String
    Dim Idterminal As String
    Dim tipo_programa As String
    Dim traductor As Idiomas
    Dim colorMarcoBoton As Color
    Dim colorletralabel As Color
    Dim cancelar As Boolean = False
    Dim RutaBDAnterior As String = ""
    Dim copiaFallida As Boolean = False

    Private Sub cmd_Salir_Click(sender As Object, e As EventArgs) Handles cmd_Salir.Click
        Me.Close()
    End Sub

    Private Sub frm_Principal_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' VB "And" evaluates every operand, so ExisteBDAnterior always runs here and sets
        ' RutaBDAnterior, which AbrirConexionBDAnterior needs later. The form stays open only if
        ' no migration marker exists, an old database was found, and the new database is in the
        ' program folder.
        If HaMigradoInformacion() = False And ExisteBDAnterior() = True And con.DataSource.Contains(Application.StartupPath) = True Then

        Else
            Me.Close()
        End If

        PantallaInicial()
    End Sub
    ''' <summary>
    ''' Same three conditions as Load, so a caller can check before showing the form.
    ''' </summary>
    Friend Function ComprobarMigracionDatos() As Boolean
        Dim pasado As Boolean = False
        'Compruebo si hay ya datos para migrar
        If HaMigradoInformacion() = False And ExisteBDAnterior() = True And con.DataSource.Contains(Application.StartupPath) = True Then
            pasado = True
        End If
        Return pasado
    End Function
    Private Function AbrirConexionBDAnterior() As System.Data.OleDb.OleDbConnection
        Dim conexion As OleDb.OleDbConnection
        Dim pass As String = "<OLD_DB_PASSWORD>"
        ' If Open throws, the message is shown and the connection comes back closed.
        ' cmdAceptar_Click, MigrarBD, pasarTabla and ActualizoFormaPago check State before using it.
        ' The path comes from RutaBDAnterior, so ExisteBDAnterior must have run first.
        Dim cadena As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & RutaBDAnterior & ";Jet OLEDB:Database Password=" + pass + ";User ID=Admin"
        conexion = New OleDb.OleDbConnection(cadena)
        Try
            conexion.Open()
        Catch ex As Exception
            MsgBox("Si le aparece este mensaje durante la migración, por favor póngase en contacto con la empresa GarraVio")
        End Try

        Return conexion
    End Function


    Sub PantallaInicial()
        Me.frInfoMigracion.Location = New Point(0, 0)
        Me.frInfoMigracion.Visible = False
        Me.frFinMigracion.Location = New Point(0, 0)
        Me.frFinMigracion.Visible = False
    End Sub

    Private Sub cmd_Ayuda_Click(sender As Object, e As EventArgs)
        If System.IO.File.Exists(Application.StartupPath & "\ayudas\" & LCase(Replace(Me.lblTitulo.Text, " ", "")) & ".html") Then
            System.Diagnostics.Process.Start(Application.StartupPath & "\ayudas\" & LCase(Replace(Me.lblTitulo.Text, " ", "")) & ".html")
        End If
    End Sub


    Private Sub txtcodigo_GotFocus(sender As Object, e As EventArgs)
        sender.BackColor = col.ObtenerColor_Foco
    End Sub

    Private Sub txtcodigo_LostFocus(sender As Object, e As EventArgs)
        sender.BackColor = col.ObtenercolorTextBox
    End Sub

    Private Sub cmdAceptar_Click(sender As Object, e As EventArgs) Handles cmdAceptar.Click
        'Migro la base de datos
        con_anterior = AbrirConexionBDAnterior()
        If con_anterior.State <> ConnectionState.Open Then Return
        Me.Panel1.Visible = True
        Me.Label2.Visible = False
        Me.Label5.Visible = True
        Me.Label3.Visible = False
        Me.Panel2.Visible = False
        Me.Label1.Visible = False
        Me.fr_botones.Visible = False
        ' The order matters. MigrarBD copies the tables and writes the Migracion.Net marker, then
        ' ActualizoFormaPago adds payment methods with codes above 4 to the new database. If a table
        ' failed to copy, neither is done, so that the next start migrates once more.
        MigrarBD()
        'AQUI DESPUES DE MOVER LA BD TENGO QUE ACTUALIZAR LA FORMA_PAGO
        If Not copiaFallida Then ActualizoFormaPago()
        ' identificador is disk plus processor joined, with single quotes doubled for the SQL
        ' literal.
        bd.Update_BD_Local("Opciones_terminal", "id_color=7|", "", False, "identificador='" & Replace(disco_num & procesador, "'", "''") & "'", False)
        'OBTENGO LOS DIAS DE CADUCIDAD DE UN VALE DE DESCUENTO
        'En 5.7 se cambia el campo hasta de la tabla vales_descuento
        Dim dias As Integer = obtenerDiasCadValeDescuento()
        ' dias is -1 only when relaciones_fijas stores -1. Then every voucher with estado=0 gets
        ' hasta set to 1 January 2050, written in the current culture's short date format.
        If dias = -1 Then
            Dim fech As New Date(2050, 1, 1)
            Dim cadena As String = "hasta=" & fech.ToShortDateString & "|"
            bd.Update_BD_Local("vales_descuento", cadena, "", False, "estado=0")
        End If
        'Borro el contenido de la tabla temporal en ambas bd
        bd.Delete_BD_Local("Cabecera_factura_1")
        ' Both deletes go through bd, which is the new database connection.
        bd.Delete_BD_Local("Detalle_factura_1")
        con_anterior.Close()


        'Borrado del acceso directo de escritorio
        If tipo_programa = "TPV" Then
            Dim ruta As String
            ruta = My.Computer.FileSystem.SpecialDirectories.Desktop & "\Tpv 123.lnk"
            If System.IO.File.Exists(ruta) = True Then
                Try
                    My.Computer.FileSystem.DeleteFile(ruta)
                Catch ex As Exception

                End Try
            End If
        End If
        Me.lblTerminado.Visible = True
        Me.lblTerminado.BackColor = col.ObtenerColor_Resalto
    End Sub
    Function obtenerDiasCadValeDescuento() As Integer
        Dim dias As Integer = 15
        Dim dataR As OleDbDataReader
        dataR = bd.ConsultaBD("Select daton from relaciones_fijas where indice='DiasCaducidadValeDescuento'")
        If dataR.Read = True Then
            ' IIf evaluates both branches, but the null test picks 15. A missing row also leaves
            ' 15.
            dias = IIf(IsDBNull(dataR.Item("daton")) = True, 15, dataR.Item("daton"))
        End If
        dataR.Close()
        Return dias
    End Function
    Private Function ExisteEnBDNueva(nomtabla As String) As Boolean
        Dim schemaTable As DataTable

        schemaTable = con.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
        Dim existe As Boolean = False
        Dim i As Integer = 0
        While i < schemaTable.Rows.Count And existe = False
            If schemaTable.Rows(i)("TABLE_NAME").ToString.ToLower = nomtabla.ToLower Then
                existe = True
            End If
            i += 1
        End While
        Return existe
    End Function
    Private Sub MigrarBD()
        'Paso la base de datos anterior
        Dim posicion As Point
        posicion = New Point(Me.Left + fr_botones.Left + 3, Me.Top + fr_cabecera.Top + fr_botones.Top + 23)

        'Esto es como un StatusBar
        Dim tamaño As Size
        tamaño = fr_botones.Size

        Dim conexion As System.Data.OleDb.OleDbConnection
        conexion = AbrirConexionBDAnterior()
        If conexion.State = ConnectionState.Open Then
            Dim schemaTable As DataTable

            ' Restricting the schema to type "TABLE" leaves out system tables and saved queries of
            ' the old file.
            schemaTable = conexion.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
            Dim i As Integer = 0
            Me.PanelBarraCarga.Visible = True
            While i < schemaTable.Rows.Count
                nomtabla = schemaTable.Rows(i)("TABLE_NAME").ToString
                ' Only tables present in both databases are copied. A table found only in the old
                ' file is ignored and gets no grid row.
                If ExisteEnBDNueva(nomtabla) = True Then
                    ' Tables named here are never copied, whatever the program type. Any name
                    ' containing "borrar" or "baja" is skipped as well. All matches ignore case.
                    If LCase(nomtabla) = "colores" Or LCase(nomtabla) = "traducciones" Or LCase(nomtabla) = "temp_1" Or LCase(nomtabla) = "entradas" Or LCase(nomtabla) = "opciones_terminal" Or LCase(nomtabla) = "idiomas" Or LCase(nomtabla) = "banderas" Or LCase(nomtabla) = "atributos" Or LCase(nomtabla) = "stockconsumointerno" Or LCase(nomtabla) = "agenda_terminal_empleados" Or LCase(nomtabla) = "archivos_tiendas_procesados" Or LCase(nomtabla) = "temporales" Or LCase(nomtabla).Contains("borrar") Or LCase(nomtabla).Contains("baja") Then

                    Else
                        ' For these retail program types the salon and clinic tables below are
                        ' skipped. "TPV" is matched with Contains, the others exactly.
                        ' tipo_programa is always upper case, see obtenerNombreBD.
                        If (tipo_programa.Contains("TPV") Or tipo_programa = "PERFUMERIA" Or tipo_programa = "TALLACOLOR" Or tipo_programa = "ZAPATERIA" Or tipo_programa = "PANADERIA" Or tipo_programa = "SUPERMERCADO") And (LCase(nomtabla) = "caracteristicascabello" Or _
                                                                                                                                                                               LCase(nomtabla) = "ciclosenfermedades" Or _
                                                                                                                                                                               LCase(nomtabla) = "detalle_familia" Or _
                                                                                                                                                                               LCase(nomtabla) = "detalle_ventas_pack_servicios" Or _
                                                                                                                                                                               LCase(nomtabla) = "detsegfotografico" Or _
                                                                                                                                                                               LCase(nomtabla) = "moldeado" Or _
                                                                                                                                                                               LCase(nomtabla) = "familias" Or _
                                                                                                                                                                               LCase(nomtabla) = "errores de pegado" Or _
                                                                                                                                                                               LCase(nomtabla) = "cierre_caja_borrar" Or _
                                                                                                                                                                               LCase(nomtabla) = "cierre_caja" Or _
                                                                                                                                                                               LCase(nomtabla) = "cabecera_factura_1" Or _
                                                                                                                                                                               LCase(nomtabla) = "detalle_factura_1" Or _
                                                                                                                                                                               LCase(nomtabla) = "ventas_compartidas_1" Or _
                                                                                                                                                                               LCase(nomtabla) = "semaforos") Then
                        Else
                            ' Skipped for every program type.
                            If LCase(nomtabla) = "errores de pegado" Or LCase(nomtabla) = "facturaecuador" Then

                            Else
                                'yo no migro los datos de la tablas cierre_caja de estéticas, peluquerías y clinicas
                                If (tipo_programa.Contains("PELUQUERIA") Or tipo_programa = "ESTETICA" Or tipo_programa = "SPA" Or tipo_programa = "CLINICAS") And LCase(nomtabla) = "cierre_caja" Then
                                    'NO HAGO NADA
                                Else
                                    ' pasarTabla takes no parameter and reads the table name from
                                    ' the nomtabla field. So nomtabla must be set before the
                                    ' thread starts and must not change until IsAlive turns false.
                                    ' The field only moves on at i += 1, after this wait.
                                    Dim espera As New frmEspera(nomtabla, posicion, tamaño, col, tam, idioma)
                                    espera.Show()
                                    Dim hilo = New Thread(AddressOf pasarTabla)
                                    hilo.Start()
                                    Me.Refresh()
                                    Dim todovivo As Boolean = True
                                    While todovivo = True
                                        todovivo = hilo.IsAlive
                                        ' DoEvents keeps the form painting and the progress timer
                                        ' ticking while the copy thread runs. cmdAceptar_Click hid
                                        ' fr_botones before MigrarBD, so Aceptar cannot be clicked
                                        ' again during this wait.
                                        Application.DoEvents()
                                    End While
                                    espera.Cerrar()
                                    'Aqui añado la tabla en el grid de datos
                                    AñadirTablaEnGrid(conexion)
                                End If
                            End If
                        End If
                    End If
                End If
                i += 1
            End While
            conexion.Close()
        End If


        'Cierro los proceso de carga
        Me.PanelBarraCarga.Visible = False
        Me.fr_botones.Visible = True
        Me.frInfoMigracion.Visible = False
        ' Once these panels switch, the Migracion.Net row below is written unless a table failed
        ' to copy. From then on HaMigradoInformacion makes Load close the form. In the
        ' FechaMigracion format, "/" is replaced by the current culture's date separator.
        Me.frFinMigracion.Visible = True
        If Not copiaFallida Then
            'Indico el la relaciones_fijas que la migración a .NET se hizo
            bd.GrabacionBD("insert into relaciones_fijas (indice,datoa) values ('Migracion.Net','SI')")
            'Cojo la fecha de cuando se hizo
            bd.GrabacionBD("insert into relaciones_fijas (indice,datoa) values ('FechaMigracion','" & Date.Now.ToString("dd/MM/yyyy") & "')")
        End If

        'Pongo la opcion en la tabla de opciones --> submenu
        Dim cadena As String = "cifras=|"
        bd.Update_BD_Local("opciones", cadena)
        'Si es el programa de TPV, obtengo la ruta de la base de datos vieja, y la copio a la carpeta de fotos
        If tipo_programa = "TPV" Then
            ' The overwrite flag replaces any earlier copy in fotos.
            My.Computer.FileSystem.CopyFile(RutaBDAnterior, Application.StartupPath & "\fotos\tpv.mdb", True)
        End If
    End Sub
    Private Sub CaducarAnterior(conexion As OleDb.OleDbConnection)
        Dim bd As New AuxConexionBD(conexion)
        Dim cadena As String = "temp_4=5|"
        bd.Update_BD_Local("temp_1", cadena)
        cadena = "entradas_4=5|"
        bd.Update_BD_Local("entradas", cadena)
    End Sub
    Private Sub AñadirTablaEnGrid(conexion As OleDb.OleDbConnection)
        Dim dataR As OleDbDataReader
        Dim registrosAntes As Long
        Dim registrosDespues As Long
        If (tipo_programa.Contains("TPV") Or tipo_programa = "PERFUMERIA" Or tipo_programa = "TALLACOLOR" Or tipo_programa = "ZAPATERIA" Or tipo_programa = "PANADERIA" Or tipo_programa = "SUPERMERCADO") And (LCase(nomtabla) = "caracteristicascabello" Or _
                                                                                                                                       LCase(nomtabla) = "ciclosenfermedades" Or _
                                                                                                                                       LCase(nomtabla) = "detalle_familia" Or _
                                                                                                                                       LCase(nomtabla) = "familias") Then

        Else
            Dim sql As String
            sql = "Select count(*) as cantidad from " & nomtabla
            'Cuento los registros en la base de datos anterior
            Dim bd As New AuxConexionBD(conexion)
            dataR = bd.ConsultaBD(sql)
            If dataR.Read = True Then
                registrosAntes = dataR.Item("cantidad")
            End If
            dataR.Close()
            'Cuento los registros en la base de datos nueva
            con.Close()
            con.Open()
            Dim bd_nuevo As New AuxConexionBD(con)
            dataR = bd_nuevo.ConsultaBD(sql)
            If dataR.Read = True Then
                registrosDespues = dataR.Item("cantidad")
            End If
            dataR.Close()
            ' Tables that are empty in the old database get no grid row.
            If registrosAntes > 0 Then
                Me.gridRegistros.Rows.Add(New Object() {ObtenerDescTabla(), registrosAntes, registrosDespues, "OK"})
            End If
        End If
    End Sub
    ''' <summary>
    ''' Examples: "detalle_factura" gives "Ventas", "cabecera_clientes" gives "clientes", and
    ''' "detalle_compras" gives "compras". Contains matches the prefix text anywhere in the name. A
    ''' changed name comes back lower case, an unchanged one keeps its case.
    ''' </summary>
    Private Function ObtenerDescTabla() As String
        'En principio devolvera el nombre de la tabla, pero para las tablas de ventas pondre Ventas
        Select Case LCase(nomtabla)
            Case "detalle_factura"
                Return "Ventas"
        End Select
        If LCase(nomtabla).Contains("cabecera_") Then
            Return Replace(LCase(nomtabla), "cabecera_", "")
        ElseIf LCase(nomtabla).Contains("detalle_") Then
            Return Replace(LCase(nomtabla), "detalle_", "")
        Else
            Return nomtabla
        End If
    End Function
    Private Sub pasarTabla()
        Dim sql As String = ""
        Dim conexion As System.Data.OleDb.OleDbConnection
        conexion = AbrirConexionBDAnterior()
        If conexion.State = ConnectionState.Open Then
            Dim bd_anterior As New AuxConexionBD(conexion)
            'Algunas tablas antiguas las obtengo ya hechas en la función de ActualizarFormaPago
            If nomtabla = "FormaPago" Then
                ' FormaPago rows are inserted later by ActualizoFormaPago, which only takes codes
                ' above 4. Impresoras is never copied.
                conexion.Close()
                Return
            End If
            'La tabla de Impresoras no se pasa
            If nomtabla = "Impresoras" Then
                conexion.Close()
                Return
            End If

            ' From here the target table is emptied before the copy, so copying one table again
            ' replaces its rows instead of adding to them.
            System.Windows.Forms.Application.DoEvents()
            'Vacío la tabla
            bd.GrabacionBD("delete from " & nomtabla)
            'Paso los registros
            Dim dataR As System.Data.OleDb.OleDbDataReader
            'Necesito ver que llevo pasados de registros
            dataR = bd_anterior.ConsultaBD("select * from " & nomtabla & "")
            If dataR.Read = True Then
                Dim cantidad As Integer
                cantidad = dataR.RecordsAffected

                For i As Long = 1 To 500000000
                    cantidad = cantidad + 1
                Next
            End If
            dataR.Close()
            System.Windows.Forms.Application.DoEvents()
            Try
                If tipo_programa = "TPV" Then
                    'En el caso del TPV, tengo que tener en cuenta PRIMERO, el cambio de nombre de la tabla cabecera_factura a cabecera_factura_1 para 
                    'guardar cierta información en la tablas temporales, y ademas ahora se añade las tablas historicostock y _temp   
                    If LCase(nomtabla) = "cabecera_factura" Or LCase(nomtabla) = "cabecera_factura_1" Then
                        sql = ""
                    ElseIf LCase(nomtabla) = "detalle_factura" Or LCase(nomtabla) = "detalle_factura_1" Then
                        sql = ""
                    ElseIf LCase(nomtabla) = "historicostock" Then
                        sql = ""
                    ElseIf LCase(nomtabla) = "cabecera_factura_temp" Then
                        sql = ""
                    ElseIf LCase(nomtabla) = "detalle_factura_temp" Then
                        sql = ""
                    ElseIf LCase(nomtabla) = "detalle_factura_anulaciones" Then
                        sql = ""
                    ElseIf LCase(nomtabla) = "cabecera_factura_anulaciones" Then
                        sql = ""
                    Else
                        ' This statement runs on the old-database connection and writes into the
                        ' new file through the bracketed external-database prefix. Rows go across
                        ' without being read into this program. The table must exist in both files
                        ' with compatible columns, which ExisteEnBDNueva partly ensures.
                        sql = "insert into [;PWD=<DB_PASSWORD>;DATABASE=" & con.DataSource & "]." & nomtabla & " Select * from " & nomtabla
                    End If

                Else
                    sql = "insert into [;PWD=<DB_PASSWORD>;DATABASE=" & con.DataSource & "]." & nomtabla & " Select * from " & nomtabla
                End If

                System.Windows.Forms.Application.DoEvents()
                ' The target table was already emptied above, so a table whose statement is left
                ' empty ends up with no rows in the new database.
                If sql.Length > 0 Then
                    If bd_anterior.GrabacionBD(sql) = -1 Then copiaFallida = True
                End If
                System.Windows.Forms.Application.DoEvents()
            Catch ex As Exception
                ' For PANADERIA, a productos copy that fails on unidadmedida sets empty
                ' unidadmedida values in the old productos table to "Unidades". It then calls
                ' pasarTabla again, which opens a fresh old connection and empties and copies the
                ' table once more.
                If tipo_programa = "PANADERIA" And LCase(nomtabla) = "productos" Then
                    If LCase(ex.ToString).Contains("unidadmedida") Then
                        'Esto es a fin de algunas panaderias que por falta de varios campos 
                        'en la Tabla Productos (unidadMedida, citriulForrado y PTModificado), el programa antiguo no me deja añadir nada, por tanto yo
                        'paso por aqui los registros que esten correctos
                        Dim cadena As String = "unidadmedida=Unidades|"
                        Dim condicion As String = "unidadmedida like ''"
                        bd_anterior.Update_BD_Local("productos", cadena, "", False, condicion)
                        'Cierro la conexion abierta con el programa antiguo
                        conexion.Close()
                        'Vuelvo a llamar de nuevo a la función de copia
                        pasarTabla()
                    End If
                Else
                    ' Any other failure closes the old connection and leaves this table empty in
                    ' the new database. The loop in MigrarBD still goes on to the next table and
                    ' still adds it to the grid, but the migration is not marked as done.
                    conexion.Close()
                    copiaFallida = True


                End If
            End Try
            conexion.Close()
        End If

    End Sub
    Private Sub tmrBarra_Tick(sender As Object, e As EventArgs) Handles tmrBarra.Tick
        ' The bar cycles from 0 to 100 and restarts.
        If Me.ProgressBar1.Value >= 100 Then
            Me.ProgressBar1.Value = 0
        Else
            Me.ProgressBar1.Value = Me.ProgressBar1.Value + 1
        End If

    End Sub

    Private Sub ActualizoFormaPago()
        'Paso la base de datos anterior
        Dim conexion As System.Data.OleDb.OleDbConnection
        conexion = AbrirConexionBDAnterior()
        If conexion.State = ConnectionState.Open Then
            Dim bdAnt As New AuxConexionBD(conexion)
            Dim cadena As String = ""

            Dim sql As String = "select * from FormaPago"
            Dim dataR As OleDbDataReader
            'Necesito ver que llevo pasados de registros
            dataR = bdAnt.ConsultaBD(sql)
            While dataR.Read = True
                nomtabla = "FormaPago"
                ' Codes 1 to 4 are never copied; those rows stay as they are in the new database.
                Dim codigo As Integer = dataR.Item("codigo")
                If codigo > 4 Then 'Si anteriormente, hubo pasta de formas de pago
                    cadena = "codigo=" & dataR.Item("codigo") & "|"
                    cadena = cadena & "nombre=" & dataR.Item("nombre") & "|"
                    cadena = cadena & "codigocliente=" & dataR.Item("codigocliente") & "|"
                    cadena = cadena & "posicion=" & dataR.Item("posicion") & "|"
                    cadena = cadena & "borrar=" & dataR.Item("borrar") & "|"
                    Try
                        bd.Insert_BD_Local(nomtabla, cadena)
                    Catch ex As Exception
                        ' A failed insert shows the message and the loop goes on with the next
                        ' row.
                        MsgBox("Si le aparece este mensaje durante la migración, por favor póngase en contacto con la empresa GarraVio")
                    End Try

                End If
            End While
            dataR.Close()
            conexion.Close()
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frHijo_Paint(sender As Object, e As PaintEventArgs) Handles frHijo.Paint

    End Sub

    Private Sub Label2_Paint(sender As Object, e As PaintEventArgs) Handles Label2.Paint, Label3.Paint
        sender.backcolor = Color.Transparent
        sender.forecolor = Color.Black
    End Sub

    Private Sub frmPrincipal_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' cancelar is only set by the parameterless constructor, when the migration is already
        ' done or Opciones is empty. The form then closes as soon as it is shown.
        If cancelar = True Then
            Me.Close()
        End If
    End Sub

    Private Sub btnConfigurar_Click(sender As Object, e As EventArgs) Handles btnConfigurar.Click
        Dim frmImpresoras As New Ticket.frmAltaImpresoras(con, disco_num, procesador, tam, idioma)
        frmImpresoras.ShowDialog()
    End Sub
    ''' <summary>
    ''' This constructor takes an already open connection and never sets cancelar.
    ''' </summary>
    Public Sub New(conexion As OleDb.OleDbConnection, disco As String, proc As String, tamaño As Utilidades.Redimensionar, idiomaTrad As String)
        con = conexion
        bd = New AuxConexionBD(con)
        disco_num = disco
        procesador = proc
        col = New Colorear(con, disco_num, procesador, System.Reflection.Assembly.GetExecutingAssembly().GetName().Name + "-" + Me.GetType().ToString)
        tam = tamaño
        idioma = idiomaTrad
        Idterminal = disco_num + procesador
        tipo_programa = obtenerNombreBD()
        lanzarPrincipal()
    End Sub
    Public Sub New()
        ' Disk and processor come from the first row of listadostemporal in Informes.accdb. Both
        ' stay empty if that table has no rows.
        ObtenerDisco_Procesador(disco_num, procesador)

        bd = AuxConexionBD.AbrirConexion()
        ' No database to open (the question cancelled, or the file missing): the program ends.
        If bd Is Nothing Then Environment.Exit(0)
        con = bd._conexion
        tipo_programa = obtenerNombreBD()
        'Primera vez que entra
        If HaMigradoInformacion() = True Or EsPrimeraVez() = True Then
            cancelar = True
        End If

        ' If either constructor fails, the field stays Nothing, and its calls in lanzarPrincipal
        ' are passed over by that method's own On Error Resume Next.
        On Error Resume Next

        col = New Colorear(con, disco_num, procesador, System.Reflection.Assembly.GetExecutingAssembly().GetName().Name + "-" + Me.GetType().ToString)
        tam = New Redimensionar(con, disco_num, procesador)

        On Error GoTo 0
        idioma = "Castellano"
        Idterminal = disco_num + procesador

        lanzarPrincipal()
    End Sub

    Private Function EsPrimeraVez() As Boolean
        Dim primera_vez As Boolean = False
        Dim dataR As OleDbDataReader
        dataR = bd.ConsultaBD("Select * from Opciones")
        If dataR.Read() = False Then
            primera_vez = True
        End If
        dataR.Dispose()
        Return primera_vez
    End Function
    Private Function ObtenerCadenaConexion() As String
        Dim cadena As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Application.StartupPath & "\" & tipo_programa & ".accdb;Jet OLEDB:Database Password=<DB_PASSWORD>;"
        Return cadena
    End Function
    Sub lanzarPrincipal()
        ' Every step here, InitializeComponent included, continues past errors.
        On Error Resume Next
        InitializeComponent()

        col.ColorearFormulario(Me)
        ' The form is scaled from the stored size to its current size. The current size then
        ' becomes the baseline for the resize handlers.
        tam.ObtenerDimensiones(anchoOrigen, altoOrigen)
        tam.CambiarTamaño(Me, Me.Width, Me.Height, anchoOrigen, altoOrigen)

        anchoOrigen = Me.Width
        altoOrigen = Me.Height
        CargarIdiomaSeleccionado()
        colorletralabel = col.Obtenercolorletra
        colorMarcoBoton = cmd_Salir.FlatAppearance.BorderColor
        On Error GoTo 0


    End Sub
    Friend Function ExisteBDAnterior() As Boolean
        Dim existe As Boolean = False
        Dim ruta_BDANT As String = ObtenerRutaBDAnterior()
        ' Lookup order: the path on C:, then the same path under the program folder, then
        ' tipo_programa.mdb in the program folder. The first hit sets RutaBDAnterior. If none is
        ' found, RutaBDAnterior keeps its previous value.
        If IO.File.Exists("c:" & ruta_BDANT) = True Then
            existe = True
            RutaBDAnterior = "c:" & ruta_BDANT
        ElseIf IO.File.Exists(Application.StartupPath & ruta_BDANT) = True Then
            existe = True
            RutaBDAnterior = Application.StartupPath & ruta_BDANT
        Else
            If IO.File.Exists(Application.StartupPath & "\" & tipo_programa & ".mdb") = True Then
                existe = True
                RutaBDAnterior = Application.StartupPath & "\" & tipo_programa & ".mdb"
            End If
        End If
        Return existe
    End Function
    Private Function ObtenerRutaBDAnterior() As String
        Dim ruta As String = ""
        ' Examples: SUPERMERCADO gives "\programa\servidornet\SuperMercado\SUPERMERCADO.mdb", and
        ' PANADERIA gives "\programa\servidornet\PANADERIANet\PANADERIA.mdb". The leading "\" lets
        ' the result be appended straight to a drive or folder.
        Dim carpeta As String = tipo_programa & "Net"
        Select Case tipo_programa
            Case "SUPERMERCADO"
                carpeta = "SuperMercado"
            Case "TALLACOLOR"
                carpeta = "TallaColoresNet"
            Case Else
                carpeta = tipo_programa & "Net"
        End Select
        ruta = "\programa\servidornet\" & carpeta & "\" & tipo_programa & ".mdb"
        Return ruta
    End Function
    Private Function HaMigradoInformacion() As Boolean

        Dim dataR As OleDb.OleDbDataReader
        'Obtengo si ya se hizo la migración
        dataR = bd.ConsultaBD("Select * from relaciones_fijas where indice = 'Migracion.Net'")
        ' Any row with this indice counts as migrated, whatever datoa holds.
        If dataR.Read = True Then
            dataR.Close()
            Return True
        Else
            dataR.Close()
            Return False
        End If
    End Function


    Private Sub CargarIdiomaSeleccionado()
        ' Castellano is the form's own language and needs no translation.
        If idioma <> "Castellano" Then
            traductor = New Idiomas()
            traductor.TraducirFormulario(con, Me)
        End If
    End Sub

    Sub AbroConexionInformes()
        Dim cadena As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=\\servidor.example\proyecto2010\TPV_Net\Principal\Informes.accdb"
        conexionInformes = New OleDb.OleDbConnection(cadena)
    End Sub
    Private Sub ObtenerConexionManual()
        Dim cadena As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=\\servidor.example\proyecto2010\TPV_Net\Principal\" & tipo_programa & ".accdb;Jet OLEDB:Database Password=<DB_PASSWORD>;"
        con = New OleDb.OleDbConnection(cadena)
        Try
            con.Open()
        Catch ex As Exception

        End Try
    End Sub


    Public Function obtenerNombreBD() As String
        Dim nombre As String = ""
        ' Only the text before the first dot is kept, upper-cased. "tpv.accdb" and "tpv.2.accdb"
        ' both give "TPV". This value picks the skip lists, the old path and the TPV-only steps.
        nombre = Split(IO.Path.GetFileName(con.DataSource), ".")(0)
        Return UCase(nombre)
    End Function

    Private Sub frm_Principal_ResizeBegin(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.ResizeBegin

        anchoOrigen = Me.Width
        altoOrigen = Me.Height
    End Sub

    Private Sub frm_Principal_ResizeEnd(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.ResizeEnd

        Dim anchoActual As Double = Me.Width
        Dim altoActual As Double = Me.Height
        ' The form goes back to its size at ResizeBegin so CambiarTamaño can scale the controls
        ' from that size to the size the user chose.
        Me.Width = anchoOrigen
        Me.Height = altoOrigen
        tam.CambiarTamaño(Me, anchoOrigen, altoOrigen, anchoActual, altoActual)
        anchoOrigen = Me.Width
        altoOrigen = Me.Height
    End Sub

    Private Sub frm_Principal_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize

        ' A maximize raises no ResizeBegin/ResizeEnd, so it is scaled here from the last recorded
        ' size.
        If WindowState = FormWindowState.Maximized Then
            Dim anchoActual As Double = Me.Width
            Dim altoActual As Double = Me.Height
            Me.Width = anchoOrigen
            Me.Height = altoOrigen
            tam.CambiarTamaño(Me, anchoOrigen, altoOrigen, anchoActual, altoActual)
            anchoOrigen = Me.Width
            altoOrigen = Me.Height
        End If
    End Sub

    Public Sub ObtenerDisco_Procesador(ByRef disco As String, ByRef procesador As String)
        Dim cadena As String

        disco = "" 'Disco duro primario donde se encuentra la carpeta del programa
        procesador = "" 'Todos los pc de la misma tienda deben de llamarse igual

        cadena = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Application.StartupPath & "\Informes.accdb"
        Dim conexion As New OleDb.OleDbConnection(cadena)
        conexion.Open()
        Dim bdInformes As New AuxConexionBD(conexion)
        Dim dataR As OleDb.OleDbDataReader = bdInformes.ConsultaBD("select * from listadostemporal")
        If dataR.Read = True Then
            disco = dataR.Item("list2")
            procesador = dataR.Item("list1")
        End If
        conexion.Close()

    End Sub

End Class
