Imports System.Data.OleDb

Namespace Global.Utilidades

    ''' <summary>
    ''' The terminal's colour scheme: Opciones_terminal.id_color picks a row of Colores, whose columns
    ''' hold each colour as an integer. A terminal without a scheme keeps the forms' designed colours.
    ''' </summary>
    Public Class Colorear
        ''' <summary>
        ''' Each of these five colours stays Color.Empty unless the constructor's query returns a
        ''' row, so each getter below returns Color.Empty for a terminal without a scheme.
        ''' </summary>
        Dim barras As Color = Color.Empty
        Dim foco As Color = Color.Empty
        Dim textbox As Color = Color.Empty
        Dim resalto As Color = Color.Empty
        Dim letra As Color = Color.Empty
        ''' <summary>
        ''' Set only after all five columns have been read. ColorearFormulario then knows whether
        ''' the colours hold a real scheme, and it leaves the form alone instead of painting it with
        ''' Color.Empty.
        ''' </summary>
        Dim hayEsquema As Boolean = False

        Public Sub New(con As OleDbConnection, disco As String, procesador As String, formulario As String)
            ' The terminal key is disco followed by procesador with no separator: "HD-5678" and
            ' "CPU-1234" give "HD-5678CPU-1234". Only the first row returned is used.
            Dim comando As New OleDbCommand("select c.* from Colores c inner join Opciones_terminal t on c.id_color = t.id_color where t.identificador = ?", con)
            comando.Parameters.AddWithValue("identificador", disco & procesador)
            Dim dataR As OleDbDataReader = comando.ExecuteReader()
            If dataR.Read() Then
                ' Each column holds one packed ARGB integer, with alpha in the top byte, as
                ' Color.FromArgb takes it.
                barras = Color.FromArgb(dataR.Item("barras"))
                foco = Color.FromArgb(dataR.Item("foco"))
                textbox = Color.FromArgb(dataR.Item("textbox"))
                resalto = Color.FromArgb(dataR.Item("resalto"))
                letra = Color.FromArgb(dataR.Item("letra"))
                hayEsquema = True
            End If
            dataR.Close()
        End Sub

        ''' <summary>
        ''' Walks the whole control tree depth-first. Labels get the text colour and text boxes the
        ''' box colour. The barras, foco and resalto colours are not applied here and are reached
        ''' only through the getters.
        ''' </summary>
        Public Sub ColorearFormulario(contenedor As Control)
            If Not hayEsquema Then Return
            For Each control As Control In contenedor.Controls
                If TypeOf control Is Label Then
                    control.ForeColor = letra
                ElseIf TypeOf control Is TextBox Then
                    control.BackColor = textbox
                End If
                ' Recurses for every control, not only for containers, so labels inside panels or
                ' group boxes are reached. A leaf simply has an empty Controls collection.
                ColorearFormulario(control)
            Next
        End Sub

        Public Function ObtenerColor_Barras() As Color
            Return barras
        End Function

        Public Function ObtenerColor_Foco() As Color
            Return foco
        End Function

        Public Function ObtenercolorTextBox() As Color
            Return textbox
        End Function

        Public Function ObtenerColor_Resalto() As Color
            Return resalto
        End Function

        Public Function Obtenercolorletra() As Color
            Return letra
        End Function
    End Class

    ''' <summary>
    ''' The terminal's screen size, from Opciones_terminal ancho and alto, and the scaling of a form
    ''' and its controls from one size to another.
    ''' </summary>
    Public Class Redimensionar
        ''' <summary>
        ''' Zero stands for "not configured". Both values stay 0 when the terminal has no row or
        ''' when either column is null.
        ''' </summary>
        Dim ancho As Double = 0
        Dim alto As Double = 0

        Public Sub New(con As OleDbConnection, disco As String, procesador As String)
            Dim comando As New OleDbCommand("select ancho, alto from Opciones_terminal where identificador = ?", con)
            comando.Parameters.AddWithValue("identificador", disco & procesador)
            Dim dataR As OleDbDataReader = comando.ExecuteReader()
            ' AndAlso stops at the first false test, so the columns are read only when a row
            ' exists. Both must be non-null, or neither is taken.
            If dataR.Read() AndAlso Not IsDBNull(dataR.Item("ancho")) AndAlso Not IsDBNull(dataR.Item("alto")) Then
                ancho = dataR.Item("ancho")
                alto = dataR.Item("alto")
            End If
            dataR.Close()
        End Sub

        Public Sub ObtenerDimensiones(ByRef anchoPantalla As Double, ByRef altoPantalla As Double)
            ' Both values must be positive. A stored 0 or a negative size falls back to the
            ' primary screen's full bounds.
            If ancho > 0 And alto > 0 Then
                anchoPantalla = ancho
                altoPantalla = alto
            Else
                anchoPantalla = Screen.PrimaryScreen.Bounds.Width
                altoPantalla = Screen.PrimaryScreen.Bounds.Height
            End If
        End Sub

        ''' <summary>
        ''' Each factor is destination over origin for its axis: a form designed at 1024×768 and
        ''' sent to 1152×864 scales by 1.125 both ways. The form's own size is set directly.
        ''' Control.Scale on each direct child also scales that child's descendants.
        ''' </summary>
        Public Sub CambiarTamaño(formulario As Form, anchoOrigen As Double, altoOrigen As Double, anchoDestino As Double, altoDestino As Double, Optional fuente As Boolean = True)
            Dim factor As New SizeF(anchoDestino / anchoOrigen, altoDestino / altoOrigen)
            formulario.Width = anchoDestino
            formulario.Height = altoDestino
            For Each control As Control In formulario.Controls
                control.Scale(factor)
                ' Fonts use the smaller of the two factors, so text does not outgrow a control
                ' stretched more one way: factors 1.5 wide and 1.2 high scale fonts by 1.2. fuente
                ' = False keeps the designed sizes.
                If fuente Then EscalarFuentes(control, Math.Min(factor.Width, factor.Height))
            Next
        End Sub

        ' Only the controls that hold no others get a font of their own, so that an inherited font
        ' is scaled once.
        Private Sub EscalarFuentes(control As Control, factor As Single)
            If control.HasChildren Then
                For Each hijo As Control In control.Controls
                    EscalarFuentes(hijo, factor)
                Next
            Else
                ' Font cannot be changed in place, so a new one is built with the same family and
                ' style. For example, 12 pt with factor 1.125 becomes 13.5 pt.
                control.Font = New Font(control.Font.FontFamily, control.Font.Size * factor, control.Font.Style)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Puts the texts of a form into the shop's language, Opciones.idioma, from Traducciones.
    ''' </summary>
    Public Class Idiomas
        ''' <summary>
        ''' Only the first row of Opciones is read. If it has no row, every text stays as designed.
        ''' </summary>
        Public Sub TraducirFormulario(con As OleDbConnection, formulario As Control)
            Dim dataR As OleDbDataReader = New OleDbCommand("select idioma from Opciones", con).ExecuteReader()
            If dataR.Read() Then
                Traducir(con, dataR.Item("idioma").ToString, formulario)
            End If
            dataR.Close()
        End Sub

        Private Sub Traducir(con As OleDbConnection, idioma As String, control As Control)
            ' One query per control, keyed on the language and the control's current Text. A text
            ' with no matching row, including an empty one, is kept as it is.
            Dim comando As New OleDbCommand("select traduccion from Traducciones where idioma = ? and castellano = ?", con)
            comando.Parameters.AddWithValue("idioma", idioma)
            comando.Parameters.AddWithValue("castellano", control.Text)
            Dim dataR As OleDbDataReader = comando.ExecuteReader()
            If dataR.Read() Then control.Text = dataR.Item("traduccion")
            dataR.Close()
            ' Children are translated after their parent, each with its own lookup, so nested
            ' containers are covered.
            For Each hijo As Control In control.Controls
                Traducir(con, idioma, hijo)
            Next
        End Sub
    End Class

    Public Class VariablesIniciales
    End Class

End Namespace
