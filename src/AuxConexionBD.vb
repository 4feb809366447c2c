Imports System.IO
Imports System.Data.OleDb
Imports System.Reflection

''' <summary>
''' Wraps one OleDb connection. The shared AbrirConexion creates it. The instance methods turn
''' "campo=valor|" strings into INSERT, UPDATE and DELETE text, run it on that connection, and can
''' append each statement that ran to a .sql file or log field changes to the Incidencias table.
''' </summary>
Public Class AuxConexionBD

    ''' <summary>
    ''' Every query, write and schema lookup in this class goes through this connection. Nothing in
    ''' the class closes it, so whoever holds the instance owns its lifetime.
    ''' </summary>
    Public _conexion As OleDbConnection
    Public Sub New(ByVal Conexion As OleDbConnection)
        _conexion = Conexion
    End Sub

#Region "Conexiones BD"
    ''' <summary>
    ''' Asks the user which database file to open and returns a wrapper around the opened
    ''' connection. It returns Nothing when the input is empty, as InputBox gives on Cancel, or when
    ''' Open fails.
    ''' </summary>
    Public Shared Function AbrirConexion() As AuxConexionBD

        Dim cadena_db As String = ""

        cadena_db = InputBox("Indique el tipo de conexion que quiere realizar: " & vbCrLf & vbCrLf &
                                "Recuerda: " & vbCrLf &
                                "A -> TpvSupermercado SQL SERVER" & vbCrLf & vbCrLf &
                                "1 -> TpvPeluqueria (123)" & vbCrLf &
                                "2 -> TpvModas (123)" & vbCrLf &
                                "3 -> TpvEsteticaSpa (123)" & vbCrLf &
                                "4 -> Panaderia (GarraVio)" & vbCrLf &
                                "5 -> Peluqueria (GarraVio)" & vbCrLf &
                                "6 -> Supermercado (GarraVio)" & vbCrLf &
                                "7 -> TallaColor (GarraVio)" & vbCrLf &
                                "8 -> TpvZapateria" & vbCrLf &
                                "9 -> TpvJoyeria" & vbCrLf &
                                " ", "Conexion Manual", "", -1, -1)

        Dim cadena_connection As String = ""

        ' Only the codes matched below pick a file name. There is no Case Else, so any other
        ' non-empty entry stays in cadena_db untrimmed and is used as typed. For example, "3"
        ' becomes TPVESTETICA.ACCDB, while "Ventas" becomes Ventas.ACCDB.
        Select Case Trim(cadena_db)

            Case "A"
                cadena_db = "TPVSUPERMERCADO"
            Case "1"
                cadena_db = "TPVPELUQUERIA"
            Case "2"
                cadena_db = "TPVTALLACOLOR"
            Case "3"
                cadena_db = "TPVESTETICA"
            Case "4"
                cadena_db = "PANADERIA"
            Case "5"
                cadena_db = "PELUQUERIA"
            Case "6"
                cadena_db = "SUPERMERCADO"
            Case "7"
                cadena_db = "TALLACOLOR"
            Case "8"
                cadena_db = "TPVZAPATERIA"
            Case "9"
                cadena_db = "TPVJOYERIA"
        End Select


        If cadena_db.Length > 0 Then
            ' The file is looked for in the application's startup folder with an .ACCDB extension
            ' and is opened through the ACE OLEDB 12.0 provider with a database password.
            cadena_connection = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Application.StartupPath & "\" & cadena_db & ".ACCDB;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;"

            Dim ConexBD As New OleDbConnection(cadena_connection)

            ' The wrapper is created only after Open succeeds. After a failure, the user sees the
            ' message and execution falls through to Return Nothing.
            Try
                ConexBD.Open()
                Return New AuxConexionBD(ConexBD)
            Catch Ex As Exception
                MsgBox("Si le aparece este mensaje durante la migración, por favor póngase en contacto con la empresa GarraVio")
            End Try

        End If

        Return Nothing
    End Function

#End Region

#Region "Query BD"
    ''' <summary>
    ''' Runs a SELECT and hands back the open reader. The caller must Read it and Close it, as
    ''' HayCambiosEnCampos does. On any error the message is shown and Nothing is returned, so
    ''' callers must test for Nothing before reading.
    ''' </summary>
    Public Function ConsultaBD(ByVal consulta As String) As OleDbDataReader

        Dim lector As OleDbDataReader = Nothing
        Dim comando As New OleDbCommand

        Try

            comando = New OleDbCommand(consulta, _conexion)
            lector = comando.ExecuteReader

        Catch Ex As Exception
            MsgBox("Si le aparece este mensaje durante la migración, por favor póngase en contacto con la empresa GarraVio")
        End Try

        If comando IsNot Nothing Then comando.Dispose()

        Return lector
    End Function

    ''' <summary>
    ''' Runs a statement that returns no rows and gives back ExecuteNonQuery's count. An exception
    ''' shows the message and yields -1. The insert, update and delete methods use that -1 to decide
    ''' whether to write the migration line.
    ''' </summary>
    Public Function GrabacionBD(ByVal consulta As String) As Integer

        Dim numregistros As Integer = 0

        Dim comando As New OleDbCommand

        Try
            comando = New OleDbCommand(consulta, _conexion)

            ' DoEvents lets the form process pending window messages, such as repaints and clicks,
            ' before and after the write, so the UI keeps reacting while the database works.
            Application.DoEvents()
            Application.DoEvents()

            numregistros = comando.ExecuteNonQuery

            Application.DoEvents()
            Application.DoEvents()
            Application.DoEvents()
            Application.DoEvents()
            Application.DoEvents()

        Catch Ex As Exception
            MsgBox("Si le aparece este mensaje durante la migración, por favor póngase en contacto con la empresa GarraVio")
            numregistros = -1
        End Try

        If comando IsNot Nothing Then comando.Dispose()

        Application.DoEvents()
        Application.DoEvents()

        Return numregistros

    End Function

    ''' <summary>
    ''' Campos_Valores is expected as "campo=valor|campo=valor|" with a trailing "|". The loops stop
    ''' at UBound-1, so the last piece after the final "|" is never read. Each new row also gets a
    ''' tienda column filled from the tienda argument.
    ''' </summary>
    Public Sub Insert_BD_Local(ByVal Tabla As String, ByVal Campos_Valores As String, Optional ByVal tienda As String = "", Optional ByVal Migracion As Boolean = False, Optional ByVal condicion As String = "")

        Dim x As Integer

        Dim cad As String = "("
        Dim vector_campos_valores As String()
        vector_campos_valores = Split(Campos_Valores, "|")
        ' A piece without "=" is treated as part of the previous value that itself contained "|".
        ' It is glued back onto that value and blanked. For example, "Obs=a|b|Edad=3|" becomes
        ' "Obs=a|b", "", "Edad=3". The first piece must contain "=", or x-1 indexes -1.
        For x = 0 To UBound(vector_campos_valores) - 1
            If InStr(vector_campos_valores(x), "=") <> 0 Then
                Continue For
            End If
            vector_campos_valores(x - 1) = vector_campos_valores(x - 1) & "|" & vector_campos_valores(x)
            vector_campos_valores(x) = ""
        Next

        Dim campos() As String = New String(UBound(vector_campos_valores)) {}
        Dim valores() As String = New String(UBound(vector_campos_valores)) {}

        ' Only the text between the first and second "=" is kept as the value, and any "|" that
        ' was glued back becomes a space ("a|b" becomes "a b"). The piece at UBound-1 closes the
        ' column list with ", tienda) ".
        For x = 0 To UBound(vector_campos_valores) - 1
            If vector_campos_valores(x) <> "" Then
                campos(x) = Split(vector_campos_valores(x), "=")(0)
                valores(x) = Replace(Split(vector_campos_valores(x), "=")(1), "|", " ")
                If x < UBound(vector_campos_valores) - 1 Then
                    cad = cad & campos(x) & ", "
                Else
                    cad = cad & campos(x) & ", tienda) "
                End If
            End If
        Next

        ' Returns "(v1, v2)". The closing parenthesis is cut off so the quoted tienda can be added
        ' as the last value. With Nombre=Ana and Edad=30, the statement is "Insert into T (Nombre,
        ' Edad, tienda)  values ('Ana', 30, 'T1')".
        Dim Cadena_Valores As String = ConstructorCadenaValores(Tabla, campos, valores)

        If Cadena_Valores.Length > 0 Then
            Cadena_Valores = Mid(Cadena_Valores, 1, Len(Cadena_Valores) - 1)
            Cadena_Valores = Cadena_Valores & ", '" & LiteralSql(tienda) & "')"

            Dim Consulta_SQL As String = "Insert into " & Tabla & " " & cad & " values " & Cadena_Valores

            ' And is not short-circuiting in VB, so GrabacionBD runs whether or not Migracion is
            ' set. Migracion only decides whether the statement is also appended to the .sql file.
            If GrabacionBD(Consulta_SQL) <> -1 And Migracion Then
                GenerarLineaSql(Consulta_SQL, tienda)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Parses Campos_Valores exactly as Insert_BD_Local does, but it builds a SET list. An empty
    ''' condicion updates every row in the table. When GeneraIncidencia is set, the change is logged
    ''' through GenerarIncidencia.
    ''' </summary>
    Public Sub Update_BD_Local(ByVal Tabla As String, ByVal Campos_Valores As String, Optional ByVal tienda As String = "", Optional ByVal Migracion As Boolean = False, Optional ByVal condicion As String = "",
                               Optional ByVal GeneraIncidencia As Boolean = False, Optional ByVal CodIncidencia As String = "", Optional ByVal DetalleModificacion As String = "",
                               Optional ByVal textolibreincidencia As String = "", Optional ByVal codEmpleado_autor As Long = -1)
        Dim x As Integer

        Dim cad As String = "("
        Dim vector_campos_valores As String()
        vector_campos_valores = Split(Campos_Valores, "|")
        For x = 0 To UBound(vector_campos_valores) - 1
            If InStr(vector_campos_valores(x), "=") <> 0 Then
                Continue For
            End If
            vector_campos_valores(x - 1) = vector_campos_valores(x - 1) & "|" & vector_campos_valores(x)
            vector_campos_valores(x) = ""
        Next

        Dim campos() As String = New String(UBound(vector_campos_valores)) {}
        Dim valores() As String = New String(UBound(vector_campos_valores)) {}

        For x = 0 To UBound(vector_campos_valores) - 1
            If vector_campos_valores(x) <> "" Then
                campos(x) = Split(vector_campos_valores(x), "=")(0)
                valores(x) = Replace(Split(vector_campos_valores(x), "=")(1), "|", " ")

                If x < UBound(vector_campos_valores) - 1 Then
                    cad = cad & campos(x) & ", "
                Else
                    cad = cad & campos(x) & ") "
                End If
            End If
        Next

        ' The result looks like "Precio=2.5, Nombre='Pan'". The tienda assignment is always added
        ' last, which Valor relies on when it searches this text.
        Dim Cadena_Valores As String = ConstructorCadenaValoresUpdate(Tabla, campos, valores)
        Cadena_Valores = Cadena_Valores & ", tienda='" & LiteralSql(tienda) & "'"

        Dim Consulta_sql As String
        If condicion = "" Then
            Consulta_sql = "Update " & Tabla & " set " & Cadena_Valores
        Else
            Consulta_sql = "Update " & Tabla & " set " & Cadena_Valores & " where " & condicion
        End If

        ' This must run before the UPDATE. HayCambiosEnCampos reads the stored values from the
        ' table to compare them with the new ones, and after the write they would already be equal
        ' and nothing would be logged.
        If GeneraIncidencia Then
            GenerarIncidencia(Tabla, condicion, Cadena_Valores, DetalleModificacion, CodIncidencia, codEmpleado_autor, textolibreincidencia)
        End If

        If GrabacionBD(Consulta_sql) <> -1 And Migracion Then
            GenerarLineaSql(Consulta_sql, tienda)
        End If

    End Sub

    ''' <summary>
    ''' An empty condicion produces "Delete from Tabla" with no WHERE clause, which removes every
    ''' row.
    ''' </summary>
    Public Sub Delete_BD_Local(ByVal Tabla As String, Optional ByVal tienda As String = "", Optional ByVal Migracion As Boolean = False, Optional ByVal condicion As String = "")

        Dim Consulta_SQL As String

        If condicion = "" Then
            Consulta_SQL = "Delete from " & Tabla
        Else
            Consulta_SQL = "Delete from " & Tabla & " where " & condicion
        End If

        If GrabacionBD(Consulta_SQL) <> -1 And Migracion Then
            GenerarLineaSql(Consulta_SQL, tienda)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Formats each value for an INSERT according to the column's .NET type. The column types come
    ''' from filling a DataSet with "Select top 1 *". Each campos entry must name a column of that
    ''' table, or the Columns lookup yields Nothing.
    ''' </summary>
    Private Function ConstructorCadenaValores(ByVal Tabla As String, ByVal campos As String(), ByVal valores As String()) As String
        Dim i As Integer
        Dim CadenaValores As String = ""
        Dim ds As New DataSet

        Dim da As New OleDb.OleDbDataAdapter("Select top 1 * from " & Tabla, _conexion)
        ds.Reset()
        da.Fill(ds, "tabla")


        ' campos has UBound(vector)+1 slots, so stopping at UBound-1 covers the same indices as
        ' the parsing loops. Blank slots from glued fragments are skipped.
        For i = 0 To UBound(campos) - 1
            If campos(i) <> "" Then
                Select Case ds.Tables("tabla").Columns(campos(i)).DataType.ToString
                    Case "System.Int32", "System.Int16", "System.Int64", "System.Integer"
                        If IsNothing(valores(i)) Then
                            CadenaValores = CadenaValores & "0, "
                        Else
                            CadenaValores = CadenaValores & IIf(valores(i).Length = 0, 0, valores(i)) & ", "
                        End If
                    ' The decimal comma is turned into a point so the literal reads as a number.
                    ' For example, "2,5" becomes 2.5, while an empty or Nothing value becomes 0.
                    Case "System.Double"
                        If IsNothing(valores(i)) Then
                            CadenaValores = CadenaValores & "0, "
                        Else
                            CadenaValores = CadenaValores & IIf(valores(i).Length = 0, 0, Replace(valores(i), ",", ".")) & ", "
                        End If
                    Case "System.Boolean"
                        If IsNothing(valores(i)) Then
                            CadenaValores = CadenaValores & "0, "
                        Else
                            CadenaValores = CadenaValores & IIf(valores(i).Length = 0, 0, valores(i)) & ", "
                        End If
                    ' An empty or Nothing date becomes today's short date string in the current
                    ' culture, wrapped in quotes. Any other date text is quoted as given.
                    Case "System.DateTime"
                        If IsNothing(valores(i)) Then
                            CadenaValores = CadenaValores & "'" & DateTime.Now.ToShortDateString & "', "
                        Else
                            CadenaValores = CadenaValores & "'" & IIf(valores(i).Length = 0, DateTime.Now.ToShortDateString, LiteralSql(valores(i))) & "', "
                        End If
                    Case "System.Byte"
                        CadenaValores = CadenaValores & "'" & LiteralSql(valores(i)) & "', "
                    Case "System.String"
                        CadenaValores = CadenaValores & "'" & LiteralSql(valores(i)) & "', "
                    Case Else
                        CadenaValores = CadenaValores & "'" & LiteralSql(valores(i)) & "', "
                End Select
            End If
        Next

        ' Removes the trailing ", " left by the last value and wraps the list in parentheses, for
        ' example "'Ana', 30, " becomes "('Ana', 30)".
        CadenaValores = Mid(CadenaValores, 1, Len(CadenaValores) - 2)
        Return "(" & CadenaValores & ")"
    End Function

    ''' <summary>
    ''' Same type dispatch as the INSERT builder, but it emits "campo=valor" pairs and adds no
    ''' parentheses. Len of Nothing is 0, so a missing numeric value becomes 0. Empty dates are
    ''' written as '' here, not as today's date.
    ''' </summary>
    Private Function ConstructorCadenaValoresUpdate(ByVal Tabla As String, ByVal campos As String(), ByVal valores As String()) As String
        Dim i As Integer
        Dim CadenaValores As String = ""
        Dim ds As New DataSet

        Dim da As New OleDb.OleDbDataAdapter("Select top 1 * from " & Tabla, _conexion)
        ds.Reset()
        da.Fill(ds, "tabla")

        For i = 0 To UBound(campos) - 1
            If campos(i) <> "" Then
                Select Case ds.Tables("tabla").Columns(campos(i)).DataType.ToString
                    Case "System.Int32", "System.Int16", "System.Int64", "System.Integer"
                        CadenaValores = CadenaValores & campos(i) & "=" & IIf(Len(valores(i)) = 0, 0, valores(i)) & ", "
                    Case "System.Double"
                        CadenaValores = CadenaValores & campos(i) & "=" & IIf(Len(valores(i)) = 0, 0, Replace(valores(i), ",", ".")) & ", "
                    Case "System.Boolean"
                        CadenaValores = CadenaValores & campos(i) & "=" & IIf(Len(valores(i)) = 0, 0, valores(i)) & ", "
                    Case "System.DateTime"
                        CadenaValores = CadenaValores & campos(i) & "='" & LiteralSql(valores(i)) & "', "
                    Case "System.Byte"
                        CadenaValores = CadenaValores & campos(i) & "='" & LiteralSql(valores(i)) & "', "
                    Case "System.String"
                        CadenaValores = CadenaValores & campos(i) & "='" & LiteralSql(valores(i)) & "', "
                    Case Else
                        CadenaValores = CadenaValores & campos(i) & "='" & LiteralSql(valores(i)) & "', "
                End Select
            End If
        Next

        Return Mid(CadenaValores, 1, Len(CadenaValores) - 2)
    End Function

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a '...' literal, for example O'Brien becomes
    ''' O''Brien. Nothing is returned as Nothing, which concatenates as an empty string.
    ''' </summary>
    Private Shared Function LiteralSql(ByVal valor As String) As String
        If valor Is Nothing Then Return valor
        Return valor.Replace("'", "''")
    End Function

#Region "Generar Incidencia"
    ''' <summary>
    ''' Writes a row to Incidencias. With an empty DetalleModificacion the row is always written and
    ''' the Dato columns are left empty. Otherwise a row is written only if at least one of up to
    ''' three named fields would change. codigoIncidencia and codEmpleado_Autor are placed unquoted,
    ''' so they must be numeric text.
    ''' </summary>
    Public Sub GenerarIncidencia(ByVal Tabla As String, ByVal condicion As String, ByVal cadenaValores As String, ByVal DetalleModificacion As String, ByVal codigoIncidencia As String, ByVal codEmpleado_Autor As Long, Optional ByVal textolibreincidencia As String = "")

        Dim Consulta_SQL As String = ""

        Dim ValorAnterior1 As String = ""
        Dim ValorAnterior2 As String = ""
        Dim ValorAnterior3 As String = ""
        Dim ValorNuevo1 As String = ""
        Dim ValorNuevo2 As String = ""
        Dim ValorNuevo3 As String = ""

        Dim DetalleModificacion1 As String = ""
        Dim DetalleModificacion2 As String = ""
        Dim DetalleModificacion3 As String = ""

        Consulta_SQL = ""
        If DetalleModificacion = "" Then
            '' Registro incidencia
            Consulta_SQL = "Insert into Incidencias (Fecha,Hora,Cod_Incidencia,Tabla,CodTabla,Dato1,Dato1_Anterior,Dato1_Nuevo,Dato2,Dato2_Anterior,Dato2_Nuevo,Dato3,Dato3_Anterior,Dato3_Nuevo,TextoLibreIncidencia, codEmpleado_Autor) " &
                "values ('" & DateTime.Now.ToShortDateString & "', '" & DateTime.Now.ToShortTimeString & "', " & codigoIncidencia & ", '" & LiteralSql(Tabla) & "', '" & Replace(condicion, "'", "''") & "', '','','', '','','', '','','','" & LiteralSql(textolibreincidencia) & "'," & codEmpleado_Autor & ")"

            GrabacionBD(Consulta_SQL)
        Else
            ' DetalleModificacion must hold at least two "|" separators, for example "Precio||" to
            ' track a single field, because index 2 is always read.
            DetalleModificacion1 = Split(DetalleModificacion, "|")(0)
            DetalleModificacion2 = Split(DetalleModificacion, "|")(1)
            DetalleModificacion3 = Split(DetalleModificacion, "|")(2)

            ' The ByRef values come back filled. The old values already have their quotes doubled,
            ' while the new ones come from Valor, which strips the outer quotes from the SET text.
            If HayCambiosEnCampos(Tabla, condicion, cadenaValores, DetalleModificacion1, ValorAnterior1, ValorNuevo1, DetalleModificacion2, ValorAnterior2, ValorNuevo2, DetalleModificacion3, ValorAnterior3, ValorNuevo3) Then
                '' Registro incidencia
                Consulta_SQL = "Insert into Incidencias (Fecha,Hora,Cod_Incidencia,Tabla,CodTabla,Dato1,Dato1_Anterior,Dato1_Nuevo,Dato2,Dato2_Anterior,Dato2_Nuevo,Dato3,Dato3_Anterior,Dato3_Nuevo,TextoLibreIncidencia, codEmpleado_Autor) " &
                    "values ('" & DateTime.Now.ToShortDateString & "', '" & DateTime.Now.ToShortTimeString & "', " & codigoIncidencia & ", '" & LiteralSql(Tabla) & "', '" & Replace(condicion, "'", "''") & "', '" & LiteralSql(DetalleModificacion1) & "','" & ValorAnterior1 & "','" & ValorNuevo1 & "', '" & LiteralSql(DetalleModificacion2) & "','" & ValorAnterior2 & "','" & ValorNuevo2 & "', '" & LiteralSql(DetalleModificacion3) & "','" & ValorAnterior3 & "','" & ValorNuevo3 & "','" & LiteralSql(textolibreincidencia) & "'," & codEmpleado_Autor & ")"

                GrabacionBD(Consulta_SQL)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects the tracked fields with the update's condition and compares them with the values
    ''' about to be written. Only the first row read is checked. The function returns False when the
    ''' query fails or no row matches.
    ''' </summary>
    Private Function HayCambiosEnCampos(ByVal Tabla As String, ByVal condicion As String, ByVal cadenaValores As String, ByVal DetalleModificacion1 As String, ByRef ValorAnterior1 As String, ByRef ValorNuevo1 As String,
                                        ByVal DetalleModificacion2 As String, ByRef ValorAnterior2 As String, ByRef ValorNuevo2 As String,
                                        ByVal DetalleModificacion3 As String, ByRef ValorAnterior3 As String, ByRef ValorNuevo3 As String) As Boolean
        Dim existeModificacion As Boolean = False

        Dim Consulta_SQL As String = "Select " & DetalleModificacion1
        If DetalleModificacion2 <> "" Then
            Consulta_SQL = Consulta_SQL & ", " & DetalleModificacion2
        End If
        If DetalleModificacion3 <> "" Then
            Consulta_SQL = Consulta_SQL & ", " & DetalleModificacion3
        End If
        Consulta_SQL = Consulta_SQL & " from " & Tabla & " where " & condicion

        Dim valorActual As String
        Dim registro As OleDb.OleDbDataReader = ConsultaBD(Consulta_SQL)
        If registro Is Nothing Then Return False

        If registro.Read Then

            '// DETALLE 1
            valorActual = Valor(cadenaValores, DetalleModificacion1)

            ' Str writes numbers with a point and a leading space, so Trim makes them comparable
            ' with the SET text. For example, a stored 2.5 gives "2.5", which equals "Precio=2.5",
            ' so no change is logged.
            On Error Resume Next
            Err.Clear()

            ' Str throws on a text value. Worked out on a line of its own, the error then skips this
            ' comparison, and the text comparison below runs instead.
            Dim anterior As String = Trim(UCase(Str(registro.Item(0))))
            If Err.Number = 0 And anterior <> Trim(valorActual) Then
                ValorAnterior1 = UCase(Str(registro.Item(0)))
                ValorNuevo1 = valorActual
                existeModificacion = True
            End If

            If Err.Number <> 0 Then
                If Trim(UCase(registro.Item(0))) <> Trim(valorActual) Then
                    ValorAnterior1 = UCase(registro.Item(0))
                    ValorNuevo1 = valorActual
                    existeModificacion = True
                End If
            End If

            On Error GoTo 0


            '// DETALLE 2
            If DetalleModificacion2 <> "" Then

                valorActual = Valor(cadenaValores, DetalleModificacion2)

                ' For the second and third fields the first test compares the stored value's text
                ' form directly. Str is used only to fill the reported old value.
                On Error Resume Next
                Err.Clear()

                If Trim(UCase(registro.Item(1))) <> Trim(valorActual) Then
                    ValorAnterior2 = UCase(Str(registro.Item(1)))
                    ValorNuevo2 = valorActual
                    existeModificacion = True
                End If

                If Not Err Is Nothing Then
                    If Trim(UCase(registro.Item(1))) <> Trim(valorActual) Then
                        ValorAnterior2 = UCase(registro.Item(1))
                        ValorNuevo2 = valorActual
                        existeModificacion = True
                    End If
                End If

                On Error GoTo 0
            End If

            '// DETALLE 3
            If DetalleModificacion3 <> "" Then

                valorActual = Valor(cadenaValores, DetalleModificacion3)

                On Error Resume Next
                Err.Clear()

                If Trim(UCase(registro.Item(2))) <> Trim(valorActual) Then
                    ValorAnterior3 = UCase(Str(registro.Item(2)))
                    ValorNuevo3 = valorActual
                    existeModificacion = True
                End If

                If Not Err Is Nothing Then
                    If Trim(UCase(registro.Item(2))) <> Trim(Valor(cadenaValores, DetalleModificacion3)) Then
                        ValorAnterior3 = UCase(registro.Item(2))
                        ValorNuevo3 = valorActual
                        existeModificacion = True
                    End If
                End If

                On Error GoTo 0
            End If

        End If
        ' The reader is closed before returning so the connection is free for the INSERT that
        ' GenerarIncidencia runs next.
        registro.Close()
        ' The old values go straight into quoted literals in GenerarIncidencia, so their single
        ' quotes are doubled here.
        ValorAnterior1 = Replace(ValorAnterior1, "'", "''")
        ValorAnterior2 = Replace(ValorAnterior2, "'", "''")
        ValorAnterior3 = Replace(ValorAnterior3, "'", "''")
        Return existeModificacion

    End Function

    ''' <summary>
    ''' Pulls a field's new value out of a SET list such as "Precio=2.5, Nombre='Pan', tienda='T1'".
    ''' For "nombre" it returns "PAN": it matches the name case-insensitively, uppercases the value
    ''' and strips the surrounding quotes. It returns an empty string when the field is not found.
    ''' </summary>
    Private Function Valor(ByVal cadenaValores As String, ByVal DetalleModificacion As String) As String
        Dim vectorCampos() As String = Split(cadenaValores, ",")
        Dim i As Integer
        Dim encontrado As Boolean = False
        Dim valorActual As String = ""

        '' Recupero el nuevo y actual valor a insertar
        i = 0
        ' The list is split on commas, so a text value containing a comma is cut at it, and the
        ' loop never looks at the last piece. Update_BD_Local always puts tienda last, so the
        ' caller's own fields stay within reach.
        If UBound(vectorCampos) > 0 Then
            Do While i < UBound(vectorCampos) And encontrado = False
                If (Trim(UCase(Split(vectorCampos(i), "=")(0))) = UCase(DetalleModificacion)) Then
                    valorActual = UCase(Split(vectorCampos(i), "=")(1))

                    valorActual = Trim(valorActual)
                    If Left(valorActual, 1) = "'" Then
                        valorActual = Mid(valorActual, 2)
                    End If
                    If Right(valorActual, 1) = "'" Then
                        valorActual = Mid(valorActual, 1, Len(valorActual) - 1)
                    End If

                    encontrado = True
                Else
                    i = i + 1
                End If
            Loop
        Else
            ' With no comma there is a single "campo=valor" piece, and it is the only one checked.
            If (Trim(UCase(Split(vectorCampos(i), "=")(0))) = UCase(DetalleModificacion)) Then
                valorActual = UCase(Split(vectorCampos(i), "=")(1))

                valorActual = Trim(valorActual)
                If Left(valorActual, 1) = "'" Then
                    valorActual = Mid(valorActual, 2)
                End If
                If Right(valorActual, 1) = "'" Then
                    valorActual = Mid(valorActual, 1, Len(valorActual) - 1)
                End If
            End If
        End If

        Return valorActual

    End Function

#End Region

    ''' <summary>
    ''' Appends a statement that ran to a migration file next to the assembly. Line breaks are
    ''' removed so each statement takes exactly one line. The stream is opened in append mode and
    ''' closed after the single write.
    ''' </summary>
    Private Sub GenerarLineaSql(ByVal cadena As String, ByVal tienda As String)

        cadena = Replace(cadena, vbCrLf, "")

        Dim JangoFolder As String = AppPath(False)

        Dim migracion_tienda As String
        ' A tienda of "Servidor" writes to the first s_servidor*.sql file that Dir reports, and
        ' any other value writes to the first t_*.sql file.
        If tienda = "Servidor" Then
            migracion_tienda = Dir(JangoFolder & "\s_servidor*.sql", vbNormal)
        Else
            migracion_tienda = Dir(JangoFolder & "\t_*.sql", vbNormal)
        End If

        Dim fichero As StreamWriter = New StreamWriter(JangoFolder & "\" & migracion_tienda, True)

        fichero.WriteLine(cadena)
        fichero.Close()

    End Sub

    ''' <summary>
    ''' Takes the file name from the connection's Data Source, cuts it at the first point and
    ''' uppercases it. For example, a source ending in TPVJOYERIA.ACCDB gives "TPVJOYERIA", the same
    ''' form AbrirConexion builds.
    ''' </summary>
    Public Function obtenerNombreBD() As String

        Dim nombre As String = ""

        nombre = Split(System.IO.Path.GetFileName(_conexion.DataSource), ".")(0)

        Return UCase(nombre)

    End Function

    ''' <summary>
    ''' Returns the folder of the assembly that called this method, with a trailing "\" only when
    ''' backSlash is True. GenerarLineaSql passes False and adds the separator itself.
    ''' </summary>
    Private Function AppPath(Optional ByVal backSlash As Boolean = False) As String
        Dim s As String = System.IO.Path.GetDirectoryName(Assembly.GetCallingAssembly.Location)
        If backSlash Then s += "\"
        Return s
    End Function

End Class
