Imports System.IO
Imports System.Reflection
Imports MySql.Data.MySqlClient

' The window's jobs as the program runs them: the prompt (Form1_Load), Aceptar and Salir.
' They run against the MariaDB database named in C:\Windows\gescol.ini, the DTE service stand-in
' and stubs/explorer.exe on PATH, all of which "run.sh test" sets up.
Public Class Form1Tests

    ' As the program's start does (My.MyApplication.OnCreateMainForm).
    Shared Sub New()
        WindowsFormsSynchronizationContext.AutoInstall = False
    End Sub

    Private Shared ReadOnly Cadena As String = "Data Source=localhost;Database=" & File.ReadAllText("C:\Windows\gescol.ini").Substring(26, 9) & ";User Id=YOUR_DB_USER;Password=YOUR_DB_PASSWORD"

    Private Shared Function Ejecutar(consulta As String, ParamArray valores() As Object) As Object
        Using conexion As New MySqlConnection(Cadena)
            conexion.Open()
            Dim comando As New MySqlCommand(consulta, conexion)
            For i = 0 To valores.Length - 1
                comando.Parameters.AddWithValue("@p" & i, valores(i))
            Next
            Return comando.ExecuteScalar()
        End Using
    End Function

    ' Leaves one pending document in sector SECTOR1, its file's first line "type;folio;...".
    Private Shared Sub Pendiente(boleta As String, linea As String)
        Ejecutar("DELETE FROM fnza_temp_boleta_electronica")
        Ejecutar("INSERT INTO fnza_temp_boleta_electronica (boleta, Boleta_64, PathBd, sector) VALUES (@p0, @p1, 'EMPRESA01', 'SECTOR1')",
                 boleta, Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(linea & vbLf)))
        File.Delete("explorer.log")
    End Sub

    Private Shared Function Emitida() As Object
        Return Ejecutar("SELECT emitida FROM fnza_temp_boleta_electronica")
    End Function

    ' Runs accion while a timer closes the modal dialog that it opens, and returns that dialog's
    ' message (Mono's MessageBox draws it from the field msgbox_text), or Nothing if none opened.
    Private Shared Function CerrandoDialogo(accion As Action) As String
        Dim mensaje As String = Nothing
        Dim reloj As New Timer With {.Interval = 100}
        AddHandler reloj.Tick,
            Sub()
                For Each dialogo As Form In Application.OpenForms
                    If dialogo.Modal Then
                        mensaje = dialogo.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialogo)
                        dialogo.Close()
                        Exit For
                    End If
                Next
            End Sub
        reloj.Start()
        accion()
        reloj.Dispose()
        Return mensaje
    End Function

    Private Shared Function Abrir() As Form1
        Dim f As New Form1
        f.Show()
        Return f
    End Function

    ' Clicks Aceptar and returns the message that it shows, or Nothing.
    Private Shared Function Aceptar(f As Form1) As String
        Return CerrandoDialogo(Sub() CType(f.Controls("Button1"), Button).PerformClick())
    End Function

    ' Waits for stubs/explorer.exe, which Shell starts without waiting, to record its arguments.
    Private Shared Function Explorador() As String
        For intento = 1 To 100
            If File.Exists("explorer.log") Then Return File.ReadAllText("explorer.log").Trim()
            Threading.Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    <Theory>
    <InlineData("N0007", "¿Desea imprimir Nota de Credito?")>
    <InlineData("B1001", "¿Desea imprimir Boleta Electronica?")>
    Public Sub Load_PreguntaSegunPrimeraLetraDeBoleta(boleta As String, pregunta As String)
        Pendiente(boleta, "39;1001")
        Dim f = Abrir()
        Assert.Equal(pregunta, f.Controls("lbl").Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub Load_SinDocumentoPendienteMuestraError()
        Ejecutar("DELETE FROM fnza_temp_boleta_electronica")
        Dim f As Form1 = Nothing
        Assert.Equal("error", CerrandoDialogo(Sub() f = Abrir()))
        f.Close()
    End Sub

    <Theory>
    <InlineData("B1001", "39;1001;76543210-K", "\SECTOR1\PDF\Boleta Electrónica1001.pdf")>
    <InlineData("N0007", "61;7;76543210-K", "\SECTOR1\PDF\Nota de Credito Electrónica7.pdf")>
    Public Sub Aceptar_AbreElPdfYMarcaEmitida(boleta As String, linea As String, pdf As String)
        Pendiente(boleta, linea)
        Dim f = Abrir()
        Assert.Null(Aceptar(f))
        Assert.EndsWith(pdf, Explorador())
        Assert.Equal(1, Convert.ToInt32(Emitida()))
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub Aceptar_DocumentoRechazadoMuestraElErrorYMarcaNoEmitida()
        Pendiente("F0033", "33;33;76543210-K")
        Dim f = Abrir()
        Assert.Equal("Código Error: [5],  Descripción: [Tipo de documento no soportado: 33]", Aceptar(f))
        Assert.Equal(0, Convert.ToInt32(Emitida()))
        Assert.True(f.IsDisposed)
        Assert.False(File.Exists("explorer.log"))
    End Sub

    <Fact>
    Public Sub Aceptar_SinDocumentoPendienteAvisaYCierra()
        Pendiente("B1001", "39;1001")
        Dim f = Abrir()
        Ejecutar("DELETE FROM fnza_temp_boleta_electronica")
        Assert.Equal("Problemas con la Base de datos", Aceptar(f))
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub Aceptar_FallaDeLaBaseMuestraElErrorYNoCierra()
        Pendiente("B1001", "39;1001")
        Dim f = Abrir()
        f.oConection.Close()
        Assert.NotNull(Aceptar(f))
        Assert.False(f.IsDisposed)
        Assert.Equal(DBNull.Value, Emitida())
        f.Close()
    End Sub

    <Fact>
    Public Sub Salir_CierraSinTocarEmitida()
        Pendiente("B1001", "39;1001")
        Dim f = Abrir()
        CType(f.Controls("Button2"), Button).PerformClick()
        Assert.True(f.IsDisposed)
        Assert.Equal(DBNull.Value, Emitida())
    End Sub
End Class
