' Reads one pending electronic-document row from a MySQL staging table and sends its base64
' content to a remote capture service. On success it opens the resulting PDF in Explorer and marks
' the row as issued. Form1_Load builds the connection from a settings server plus a database name
' cut from a local ini file, opens it, and sets the prompt label from the first row's document
' type. Button1_Click reuses that already-open connection, so Load must run first. The shared
' DataSet keeps the table under one name, and only row 0 of it is ever used.
Imports MySql.Data.MySqlClient


Public Class Form1

    ''' <summary>
    ''' Opened in Form1_Load and left open; every adapter and command in Button1_Click runs on it
    ''' without opening it again.
    ''' </summary>
    Public oConection As New MySqlConnection
    Public oDataAdapter As New MySqlDataAdapter
    Public oDataSet As New DataSet
    Public oSqlConsulta As String
    Public oSqlEmitida As String
    Public oCadenaTxt As String
    Public oBaseDatos As String
    Public oSqlEmitidaCom As New MySqlCommand
    ''' <summary>
    ''' Sector column of row 0, used as a folder segment when the PDF path is built.
    ''' </summary>
    Public sector As String

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim nombre_rut_repres As String = "dte"
        Dim extension_archivo As String = "TXT"
        Dim nombre_empresa As String = "EMPRESA EJEMPLO LTDA"
        ' The parameterless constructor takes its endpoint from configuration. The client is
        ' closed after its single call, or aborted in the Catch when something throws.
        Dim capidte As New ServiceReference1.CapturaDteExternoClient
        Dim respuestacap As ServiceReference1.RespuestaCaptura

        Try
            ' mid(boleta,1,1) takes the first character as the type, so a boleta value "N..."
            ' gives "N". Boleta_64 is the payload sent to the service, and PathBd becomes its
            ' data-area argument.
            Dim DocElectronico As String = "Select mid(boleta,1,1) as DocumentoTipo,Boleta_64,PathBd,sector from fnza_temp_boleta_electronica"
            Me.oDataAdapter = New MySqlDataAdapter(DocElectronico, oConection)
            ' Fill appends rows, so clearing first stops a second click from stacking duplicate
            ' rows ahead of the row 0 read below.
            oDataSet.Clear()
            oDataAdapter.Fill(oDataSet, "fnza_temp_boleta_electronica")

            ' No pending row: the form reports it, runs the emitida=0 update with a null key and
            ' closes without calling the service.
            If Me.oDataSet.Tables("fnza_temp_boleta_electronica").Rows.Count() = 0 Then
                MessageBox.Show("Problemas con la Base de datos", "Blta")
                oSqlEmitida = "UPDATE fnza_temp_boleta_electronica SET emitida=0 WHERE boleta_64 = @boleta_64"
                oSqlEmitidaCom = New MySqlCommand(oSqlEmitida, oConection)
                oSqlEmitidaCom.Parameters.AddWithValue("@boleta_64", DBNull.Value)
                oSqlEmitidaCom.ExecuteNonQuery()
                Me.Close()
                Exit Sub
            End If
            sector = Convert.ToString(oDataSet.Tables("fnza_temp_boleta_electronica").Rows(0).Item("sector"))

            ' Arguments map by position: Boleta_64 to base64File, "TXT" to extensionArchivo,
            ' PathBd to areaDeDatos, "dte" to usuario, and the company name to
            ' nombreCertificadoDigital.
            respuestacap = capidte.CapturarDte(Convert.ToString(Me.oDataSet.Tables("fnza_temp_boleta_electronica").Rows(0).Item("Boleta_64")), extension_archivo, Convert.ToString(Me.oDataSet.Tables("fnza_temp_boleta_electronica").Rows(0).Item("PathBd")), nombre_rut_repres, nombre_empresa)
            capidte.Close()
   
            If respuestacap.TerminadoOk = True Then


                ' TrackId picks the PDF name. Exactly "ES BOLETA" opens the Boleta Electrónica
                ' file, and any other text opens the Nota de Credito Electrónica file. Example:
                ' ServidorPdf "srv", sector "S1" and FolioDte "45" open a path on \\srv ending in
                ' \S1\PDF\Boleta Electrónica45.pdf.
                If respuestacap.TrackId = "ES BOLETA" Then
                    Shell("explorer.exe root=\\" & My.Settings.ServidorPdf & "\ERP\SOFTLAND\DATOS\" & sector & "\PDF\Boleta Electrónica" & String.Format(respuestacap.FolioDte) & ".pdf")
                    ' Marks the row issued by matching its Boleta_64 value; every row sharing that
                    ' value is updated.
                    oSqlEmitida = "UPDATE fnza_temp_boleta_electronica SET emitida=1 WHERE boleta_64 = @boleta_64"
                    oSqlEmitidaCom = New MySqlCommand(oSqlEmitida, oConection)
                    oSqlEmitidaCom.Parameters.AddWithValue("@boleta_64", Convert.ToString(Me.oDataSet.Tables("fnza_temp_boleta_electronica").Rows(0).Item("Boleta_64")))
                    oSqlEmitidaCom.ExecuteNonQuery()
                    Me.Close()
                Else
                    Shell("explorer.exe root=\\" & My.Settings.ServidorPdf & "\ERP\SOFTLAND\DATOS\" & sector & "\PDF\Nota de Credito Electrónica" & String.Format(respuestacap.FolioDte) & ".pdf")
                    oSqlEmitida = "UPDATE fnza_temp_boleta_electronica SET emitida=1 WHERE boleta_64 = @boleta_64"
                    oSqlEmitidaCom = New MySqlCommand(oSqlEmitida, oConection)
                    oSqlEmitidaCom.Parameters.AddWithValue("@boleta_64", Convert.ToString(Me.oDataSet.Tables("fnza_temp_boleta_electronica").Rows(0).Item("Boleta_64")))
                    oSqlEmitidaCom.ExecuteNonQuery()
                    Me.Close()
                End If

            Else
                ' On failure the service's Error code and description are shown, and the row is
                ' flagged emitida=0.
                MessageBox.Show("Código Error: [" & String.Format(respuestacap.Error.Codigo) & "],  Descripción: [" & String.Format(respuestacap.Error.Descripcion) & "]")
                oSqlEmitida = "UPDATE fnza_temp_boleta_electronica SET emitida=0 WHERE boleta_64 = @boleta_64"
                oSqlEmitidaCom = New MySqlCommand(oSqlEmitida, oConection)
                oSqlEmitidaCom.Parameters.AddWithValue("@boleta_64", Convert.ToString(Me.oDataSet.Tables("fnza_temp_boleta_electronica").Rows(0).Item("Boleta_64")))
                oSqlEmitidaCom.ExecuteNonQuery()
                Me.Close()
            End If


        Catch ex As Exception
            ' Any exception, from the database or the service call, aborts the client and shows
            ' the message. The form stays open, so the button can be pressed again.
            capidte.Abort()
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Conexion con SQL
        Me.oCadenaTxt = My.Computer.FileSystem.ReadAllText("C:\Windows\gescol.ini")
        ' The database name is the 9 characters starting at index 26 of the file text. This line
        ' and the read above sit outside the Try, so their exceptions are not caught here.
        Me.oBaseDatos = oCadenaTxt.Substring(26, 9)


        Try

            Me.oConection.ConnectionString = "Data Source=" & My.Settings.ServidorBd & ";Database=" & Me.oBaseDatos & ";User Id=YOUR_DB_USER;Password=YOUR_DB_PASSWORD"
            oSqlConsulta = "Select mid(boleta,1,1) as DocumentoTipo from fnza_temp_boleta_electronica"

            Me.oDataAdapter = New MySqlDataAdapter(oSqlConsulta, oConection)
            ' The connection opens here and stays open for Button1_Click.
            Me.oConection.Open()
            oDataAdapter.Fill(oDataSet, "fnza_temp_boleta_electronica")

            ' Only the first row's type drives the prompt: "N" asks about a credit note, and any
            ' other letter asks about an electronic boleta. An empty table throws on Rows(0) and
            ' lands in the Catch.
            If Convert.ToString(Me.oDataSet.Tables("fnza_temp_boleta_electronica").Rows(0).Item("DocumentoTipo")) = "N" Then
                lbl.Text = "¿Desea imprimir Nota de Credito?"
            Else
                lbl.Text = "¿Desea imprimir Boleta Electronica?"
            End If

        Catch ex As Exception
            MessageBox.Show("error")
        End Try

    End Sub
End Class
