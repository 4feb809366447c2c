Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports Utilidades

Namespace Global.Ticket

    Public Class frmAltaImpresoras
        ''' <summary>
        ''' The caller's connection, used as given. No line of this form opens or closes it.
        ''' </summary>
        Dim con As OleDbConnection
        ''' <summary>
        ''' Built the same way as the Opciones_terminal key, for example "HD-5678CPU-1234". Both the
        ''' listing and the insert filter on it, so each terminal sees only its own printers.
        ''' </summary>
        Dim identificador As String

        ''' <summary>
        ''' The printers of the terminal disco and procesador, which cmdAceptar_Click joins into
        ''' Opciones_terminal.identificador.
        ''' </summary>
        Public Sub New(conexion As OleDbConnection, disco As String, procesador As String, tam As Redimensionar, idioma As String)
            InitializeComponent()
            con = conexion
            identificador = disco & procesador
            Dim ancho As Double
            Dim alto As Double
            tam.ObtenerDimensiones(ancho, alto)
            ' The form's designed size is the origin, so it stretches to the terminal's stored
            ' size, or else to the primary screen. Fonts are scaled as well.
            tam.CambiarTamaño(Me, Me.Width, Me.Height, ancho, alto)
            ' This argument only decides whether a lookup happens. The language actually used is
            ' read from Opciones.
            If idioma <> "Castellano" Then
                Dim traductor As New Idiomas()
                traductor.TraducirFormulario(con, Me)
            End If
            ' The combo offers this machine's installed printers, but cmdAñadir_Click accepts
            ' whatever text is typed into it.
            For Each impresora As String In PrinterSettings.InstalledPrinters
                cboImpresora.Items.Add(impresora)
            Next
            CargarImpresoras()
        End Sub

        Private Sub CargarImpresoras()
            ' Cleared first, so reloading after an insert shows each stored row once.
            lstImpresoras.Items.Clear()
            Dim comando As New OleDbCommand("select nombre from Impresoras where identificador = ?", con)
            comando.Parameters.AddWithValue("identificador", identificador)
            Dim dataR As OleDbDataReader = comando.ExecuteReader()
            While dataR.Read()
                lstImpresoras.Items.Add(dataR.Item("nombre"))
            End While
            dataR.Close()
        End Sub

        Private Sub cmdAñadir_Click(sender As Object, e As EventArgs) Handles cmdAñadir.Click
            ' Trimmed, so a blank or all-space entry returns before any insert.
            Dim nombre As String = Trim(cboImpresora.Text)
            If nombre = "" Then Return
            Dim comando As New OleDbCommand("insert into Impresoras (identificador, nombre) values (?, ?)", con)
            comando.Parameters.AddWithValue("identificador", identificador)
            comando.Parameters.AddWithValue("nombre", nombre)
            comando.ExecuteNonQuery()
            ' The list is reread from the table rather than appended to, so it shows exactly what
            ' was stored.
            cboImpresora.Text = ""
            CargarImpresoras()
        End Sub

        Private Sub cmdSalir_Click(sender As Object, e As EventArgs) Handles cmdSalir.Click
            Me.Close()
        End Sub
    End Class

End Namespace
