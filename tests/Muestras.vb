Imports System.Data.OleDb
Imports System.IO
Imports Xunit

' The forms share one display and the sample files lie in the program's folder: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The sample databases of stubs/, made under the name given in the program's folder, as the
''' program finds them (under the test host, the host's folder), and removed by Borrar.
''' </summary>
Module Muestras
    Public Const Disco As String = "HD-5678"
    Public Const Procesador As String = "CPU-1234"
    Private ReadOnly hechos As New List(Of String)

    Function Preparar(nombre As String) As OleDbConnection
        Dim raiz As String = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(raiz, "stubs", "crear_bd.sh"))
            raiz = Path.GetDirectoryName(raiz)
        End While
        Dim proceso As Process = Process.Start(New ProcessStartInfo("bash", """" & Path.Combine(raiz, "stubs", "crear_bd.sh") & """ """ & Application.StartupPath & """ " & nombre) With {.UseShellExecute = False})
        proceso.WaitForExit()
        hechos.Add(nombre)
        Dim con As New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Application.StartupPath & "\" & nombre & ".ACCDB;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;")
        con.Open()
        Return con
    End Function

    Function Anterior(nombre As String) As OleDbConnection
        Dim con As New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Application.StartupPath & "\" & nombre & ".mdb")
        con.Open()
        Return con
    End Function

    ' Migrates through the screen and gives the tables that its grid lists.
    Function Migrar(con As OleDbConnection) As List(Of String)
        Dim frm As frmPrincipal = Principal(con)
        frm.Show()
        frm.cmdAceptar.PerformClick()
        Dim tablas As List(Of String) = frm.gridRegistros.Rows.Cast(Of DataGridViewRow).Select(Function(fila) CStr(fila.Cells(0).Value)).ToList()
        frm.Close()
        Return tablas
    End Function

    Sub Borrar()
        For Each nombre As String In hechos
            For Each fichero As String In {"Informes.accdb", nombre & ".ACCDB", nombre & ".mdb"}
                File.Delete(Path.Combine(Application.StartupPath, fichero))
            Next
        Next
        hechos.Clear()
    End Sub

    Function Principal(con As OleDbConnection, Optional idioma As String = "Castellano") As frmPrincipal
        Return New frmPrincipal(con, Disco, Procesador, New Utilidades.Redimensionar(con, Disco, Procesador), idioma)
    End Function

    ' Runs paso and presses OK on each message box that the program shows meanwhile; gives how many.
    Function Mensajes(paso As Action) As Integer
        Dim vistos As New HashSet(Of Form)
        Using reloj As New Timer With {.Interval = 200}
            AddHandler reloj.Tick, Sub()
                                       For Each mensaje As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToArray()
                                           If vistos.Add(mensaje) Then mensaje.BeginInvoke(New MethodInvoker(AddressOf mensaje.Close))
                                       Next
                                   End Sub
            reloj.Start()
            paso()
        End Using
        Return vistos.Count
    End Function

    Function Valor(con As OleDbConnection, sql As String) As Object
        Dim dataR As OleDbDataReader = New AuxConexionBD(con).ConsultaBD(sql)
        If Not dataR.Read() Then Return Nothing
        Return dataR.Item(0)
    End Function
End Module

''' <summary>A test class whose sample databases go when each test ends.</summary>
Public MustInherit Class ConMuestras
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Muestras.Borrar()
    End Sub
End Class
