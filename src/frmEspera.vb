' Shows a titled form at a caller-chosen position, styled through the shared colour and resize
' helpers, and closable on demand.
Imports System.Windows.Forms
Imports Utilidades

Public Class frmEspera
    Dim col As Colorear
    Dim tam As Redimensionar
    Dim idioma As String
    Dim fin As Boolean
    Sub New(titulo As String, posicion As Point, tamaño As Size, _col As Colorear, _tam As Redimensionar, _idioma As String)
        col = _col
        tam = _tam
        idioma = _idioma
        fin = True

        lanzarPrincipal(tamaño, posicion, titulo)

    End Sub
    ''' <summary>
    ''' Same setup as the other constructor, except the caller picks the flag that the first
    ''' constructor always sets to True.
    ''' </summary>
    Sub New(titulo As String, posicion As Point, tamaño As Size, _col As Colorear, _tam As Redimensionar, _idioma As String, _fin As Boolean)
        col = _col
        tam = _tam
        idioma = _idioma
        fin = _fin

        lanzarPrincipal(tamaño, posicion, titulo)

    End Sub
    Sub lanzarPrincipal(tamaño As Size, posicion As Point, titulo As String)
        Me.InitializeComponent()
        Me.col.ColorearFormulario(Me)
        ' The current height is passed as the target height, so only the width follows the
        ' requested size.
        Me.tam.CambiarTamaño(Me, Me.Width, Me.Height, tamaño.Width, Me.Height, False)
        Me.Top = posicion.Y
        Me.Left = posicion.X
        Panel1.BackColor = col.ObtenerColor_Barras
        lblNomTabla.Text = titulo
    End Sub
    Friend Sub Cerrar()
        Me.Close()
    End Sub
End Class
