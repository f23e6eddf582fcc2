' A tray-resident Windows Forms program that checks a license from an encrypted key file, then
' serves report requests over TCP by writing Crystal Reports PDFs to a folder on the working
' drive. Form1_Load creates the reports folder, loads settings from the parameter file and
' validates the license, and only then starts the listener thread. For each connection, listen
' reads a report key and passes it to GeneraReporte, which runs CalculaRep, then ExportaReporte,
' and answers "ok" or "no" depending on whether the PDF now exists. Every request is logged to
' LstResult through LstResultAdd, which marshals calls from the listener thread onto the UI
' thread. The form's fields are shared by the UI thread and the single listener thread; requests
' are handled one at a time.
Imports System.Threading
Imports System.Data.SqlClient

Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource

Public Class CalvaVik

    ''' <summary>
    ''' Leer_Suc sets the connection string from modstrcnnBDPdv on every call, then opens and
    ''' disposes this connection within that call.
    ''' </summary>
    Dim cnnBDPdv As New SqlClient.SqlConnection
    Dim cnnBDSum As New SqlClient.SqlConnection
    Dim cnnBDPlu As New SqlClient.SqlConnection
    Dim cnnBDCdx As New SqlClient.SqlConnection
    Dim cnnBDPag As New SqlClient.SqlConnection

    Dim dapPdv As New SqlClient.SqlDataAdapter
    Dim cmdPdv As New SqlClient.SqlCommand
    Dim darPdv As SqlClient.SqlDataReader
    Dim dasPdv As New DataSet
    Dim strPdv As String

    Dim dapCdx As New SqlClient.SqlDataAdapter
    Dim cmdCdx As New SqlClient.SqlCommand
    Dim darCdx As SqlClient.SqlDataReader
    Dim dasCdx As New DataSet
    Dim davCdx As New DataView
    Dim datCdx As New DataTable
    Dim strCdx As String

    Dim dapPag As New SqlClient.SqlDataAdapter
    Dim cmdPag As New SqlClient.SqlCommand
    Dim darPag As SqlClient.SqlDataReader
    Dim dasPag As New DataSet
    Dim davPag As New DataView
    Dim datPag As New DataTable
    Dim strPag As String

    Dim dapPlu As New SqlClient.SqlDataAdapter
    Dim cmdPlu As New SqlClient.SqlCommand
    Dim darPlu As SqlClient.SqlDataReader
    Dim dasPlu As New DataSet
    Dim davPlu As New DataView
    Dim datPlu As New DataTable
    Dim strPlu As String
    Dim cmdSum As New SqlClient.SqlCommand
    Dim strSum As String

    Dim claLeerLicmacAdr As New claseLeerLicMacAdr
    Dim dr1, dr2, dr3 As DataRow
    Dim strRep, strPluX As String
    Dim strCve, strDes, strPF As String, strSvrPos As String, strVersionSvr As String
    Dim strTabPagGrl As String, strLicSie As String, strNomSuc As String
    Dim decImp As Decimal, decCam As Decimal, decTca As Decimal, decDls As Decimal, decNet As Decimal
    Dim intI As Integer
    Dim intCla, intSup, intTip, intRep, intK As Integer
    Dim decTot, decTotVta, decTotCan, decNeto, decVtaNet, decTotPag As Decimal
    Dim bolExiste As Boolean
    Dim strRepPos As String, strReporte As String, strSuc As String, strImpSvr As String, strLinea As String
    Dim datTabla As New DataTable, datFec As Date
    ''' <summary>
    ''' While False, FormClosing cancels the close and hides the form to the tray. License failures,
    ''' the Cerrar menu item and a listener failure set it to True so the close really happens.
    ''' </summary>
    Dim DoClose As Boolean = False
#Region "Variables para Archivo de texto Web"
    ''' <summary>
    ''' Mid(CurDir(), 1, 2) keeps only the drive, so "D:\App" gives "D:\ValdoraDocs\CalvaVik.dat".
    ''' </summary>
    Dim strArch As String = Mid(CurDir(), 1, 2) & "\ValdoraDocs\CalvaVik.dat"
    Dim strLicAut, strSta, strFec, strFue As String
    Dim objStreamReader As System.IO.StreamReader
    Dim objDesencriptado As Object
    Dim objStreamWriter As System.IO.StreamWriter
    Dim objEncriptado As Object
    Dim FuncCls As New EncDecMD5
#End Region

    Dim intNumRec, intNumEnv, intLic As Integer, strLic As String, strNombreEmpresa As String, strMin As String
    Dim strTabla(31) As String
    ''' <summary>
    ''' The order matters: the reports folder and parameters must be ready before the license check,
    ''' and the listener thread starts only after every license check passes, so a rejected license
    ''' never opens the port.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' processor_architecture reports the bitness of the running process, so strPF becomes the
        ' 32-bit program files folder only when the process is 64-bit.
        strPF = Environment.GetEnvironmentVariable("processor_architecture")
        If strPF = "AMD64" Then
            strPF = Environment.GetEnvironmentVariable("programfiles(x86)")
        Else
            strPF = Environment.GetEnvironmentVariable("programfiles")
        End If

        ' The reports folder on the working drive, created where the reports are written.
        strPathReps = Mid(CurDir(), 1, 2) & "\ValdoraDocs\Reps\Pos\"
        ' CreateDirectory does nothing when the folder already exists; it guarantees ExportToDisk
        ' has a target folder.
        System.IO.Directory.CreateDirectory(strPathReps)

        strNomSuc = ""
        mImpSvr = ""

        Call Leer_Parametros()

        mEmp = "9999"
        mNomEmpL = "WEB"
        mPos = "99"
        mLoc = "0"
        Call Leer_Licencia()
        ' Leer_Licencia swallows its own errors, so a missing or unreadable key file leaves
        ' mLicAutPc as it was before the call.
        If mLicAutPc = "" Then
            DoClose = True
            Beep()
            MessageBox.Show("Licencia no autorizada...  Comuniquese a Valdora", "No autorizado...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' DoClose is set just before Close so that FormClosing does not turn this close into a
            ' hide. Exit Sub then keeps the listener from starting.
            Me.Close()
            Exit Sub
        Else
            modCnx = 0
            claLeerLicmacAdr.Leer_LicenciaMac()
            ' The license code decoded from the key is compared with mLicPc, which is read after
            ' Leer_LicenciaMac has been called.
            If mLicAutPc = mLicPc Then
                'contador de días
                'DEMO
                If strSta = "1" Then
                    If Today.Date > datFec Then
                        DoClose = True
                        Beep()
                        MessageBox.Show("El tiempo en demo expiró.  Comuniquese a Valdora", "No autorizado...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.Close()
                        Exit Sub
                    End If
                End If
            Else
                DoClose = True
                Beep()
                MessageBox.Show("Licencia no autorizada...  Comuniquese a Valdora", "No autorizado...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Close()
                Exit Sub
            End If
            ' As a background thread, the listener does not keep the process alive once the form
            ' has really closed.
            ni.Visible = True
            NotifyIcon()
            Dim th As New Threading.Thread(AddressOf listen)
            th.IsBackground = True
            th.Start()
        End If
    End Sub
    Private Sub CalvaVik_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If DoClose = False Then
            ' Cancelling the close hides the window to the tray instead, so requests continue to
            ' be served.
            e.Cancel = True
            Me.WindowState = FormWindowState.Minimized
            Me.Visible = False
            ni.Visible = True
        Else
            'SHUTDOWN
            ni.Visible = False
        End If
    End Sub
    Private Sub CalvaVik_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Me.WindowState = FormWindowState.Minimized Then
            ' Reassigning Minimized changes nothing; the work here is hiding the window and
            ' showing the tray icon.
            Me.WindowState = FormWindowState.Minimized
            Me.Visible = False
            ni.Visible = True
        End If
    End Sub

    Private Sub tbaPrincipal_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbaPrincipal.ButtonClick
        ' Buttons are matched by their position in tbaPrincipal.Buttons. Position 2 edits
        ' parameters and position 4 clears the log.
        Select Case tbaPrincipal.Buttons.IndexOf(e.Button)
            Case 2
                Try
                    Dim frmAltaPrm As New AltaParametros
                    frmAltaPrm.ShowDialog()
                    ' Parameters are read again after the dialog closes, so a new printer, type
                    ' list or company name applies to the next report. Errors are dropped.
                    Call Leer_Parametros()
                Catch ex As Exception
                End Try
            Case 4
                LstResult.Items.Clear()
                lblReg.Text = ""
        End Select
    End Sub
    ''' <summary>
    ''' Settings are refreshed from the parameter file. If Trim on strNombreEmpresa raises because
    ''' no name was ever loaded, the Catch sets the name to "".
    ''' </summary>
    Private Sub Leer_Parametros()
        ' OBTIENE IMPRESORA DEL SERVIDOR
        Call Leer_mImpSvr()


        'OBTIENE EL NOMBRE DE LA EMPRESA
        Try
            strNombreEmpresa = strNombreEmpresa.Trim
        Catch ex As Exception
            strNombreEmpresa = ""
        End Try

    End Sub
    Private Sub NotifyIcon()
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Minimized
            Me.Visible = False
            ni.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' The branch name is looked up by strSuc with a bound parameter. A blank strSuc binds DBNull,
    ''' and "= NULL" matches no rows, so strNomSuc stays "". The name is taken from the second
    ''' column (index 1); a null or non-string value there also gives "".
    ''' </summary>
    Private Sub Leer_Suc()
        Try
            strNomSuc = ""
            cnnBDPdv.ConnectionString = modstrcnnBDPdv
            cnnBDPdv.Open()

            strPdv = "SELECT * FROM PdvSuc WHERE PdvSuc_Cve = @Cve"

            cmdPdv = New SqlClient.SqlCommand(strPdv, cnnBDPdv)
            cmdPdv.Parameters.AddWithValue("@Cve", If(strSuc.Trim = "", CObj(DBNull.Value), strSuc.Trim))
            dapPdv.SelectCommand = New SqlClient.SqlCommand(strPdv, cnnBDPdv)

            darPdv = cmdPdv.ExecuteReader()

            If darPdv.HasRows Then
                If darPdv.Read() Then
                    Try : strNomSuc = darPdv.GetString(1).Trim : Catch ex As Exception : strNomSuc = "" : End Try
                End If
            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message.ToString)

        Finally

            cmdPdv.Dispose()
            dapPdv.Dispose()
            darPdv.Close()
            cnnBDPdv.Close()
            cnnBDPdv.Dispose()

        End Try
    End Sub

    ''' <summary>
    ''' This builds a SQL literal: blank input gives an unquoted NULL, and otherwise quotes are
    ''' doubled and the trimmed text is wrapped in quotes. For example, "O'Hara " becomes 'O''Hara'.
    ''' </summary>
    Private Function PreparaStr(ByVal strValor As String) As String
        If strValor.Trim = "" Then
            PreparaStr = "NULL" 'Retorna NULL como VarChar
            Exit Function
        End If

        strValor = Replace(strValor, "'", "''")  ' Cambia (') por ('') ESTO POR SI HAY NOMBRES DE (') EN STRING
        PreparaStr = "'" & strValor.Trim & "'"
    End Function
    Private Sub ni_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ni.DoubleClick
        ' The form is restored only when it is minimized; a double-click on the icon while the
        ' window is open does nothing.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.Visible = True
            Me.WindowState = FormWindowState.Normal
            ni.Visible = False
        End If
    End Sub
    Private Sub ExhibirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExhibirToolStripMenuItem.Click
        Me.Visible = True
        Me.WindowState = FormWindowState.Normal
        ni.Visible = False
    End Sub
    Private Sub CerrarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CerrarToolStripMenuItem.Click
        ' Setting DoClose lets FormClosing allow the close. The background listener then ends with
        ' the process.
        DoClose = True
        Me.Close()
    End Sub

#Region "Parametros de Serv. De Imp., Secc. de Repartos Fac. Serv. y Desc. de Prod. por Tipo de Prod."
    Private Sub Leer_mImpSvr()

        If (System.IO.File.Exists(strArch) = True) Then

            Try
                Dim lines As String() = System.IO.File.ReadAllLines(strArch)

                Try : mImpSvr = lines(0) : Catch ex As Exception : mImpSvr = "" : End Try

                'ESTO CARGA LOS TIPOS DE DESCUENTO QUE SE DESEAN HACER
                'ES UN ARREGLO DE STRING LOS QUE SE MANDAN AL PROCEDIMIENTO, EL PROCEDIMIENTO ELIMINA LOS TIPOS DE DESCUENTO QUE NO SE OCUPAN DEL ARREGLO
                arrTipoDesc = lines(1).Split(",")

                'ESTO CARGA LOS TIPOS DE PLU QUE SE DESEAN HACER
                'ES UN ARREGLO DE STRING LOS QUE SE MANDAN AL PROCEDIMIENTO, EL PROCEDIMIENTO ELIMINA LOS TIPOS DE PLU'S QUE NO SE OCUPAN DEL ARREGLO
                arrTipoPlu = lines(2).Split(",")

                Try : strMin = lines(3) : Catch ex As Exception : strMin = "1" : End Try

                'OBTIENE NOMBRE DE EMPRESA PARA PONERSEL EN EL REPORTE
                Try : strNombreEmpresa = lines(4) : Catch ex As Exception : strNombreEmpresa = "" : End Try


            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub
#End Region
#Region "Leer Licencia"
    ''' <summary>
    ''' Only the first line of Web.key is decrypted. The result is read at fixed positions:
    ''' characters 1–6 are the license code, 7 is the status, and 8–15 are a date written as four
    ''' year, two month and two day digits.
    ''' </summary>
    Private Sub Leer_Licencia()
        Dim buf As String = Mid(CurDir(), 1, 2) & "\ValdoraDocs\Web.key"
        strLicAut = ""
        Try
            objStreamReader = New System.IO.StreamReader(buf)
            strLinea = objStreamReader.ReadLine
            objDesencriptado = FuncCls.DecryptPassword(strLinea)
            strLinea = objDesencriptado.ToString
            Try : mLicAutPc = Mid(strLinea, 1, 6).Trim : Catch ex As Exception : mLicAutPc = "" : End Try
            Try : strSta = Mid(strLinea, 7, 1).Trim : Catch ex As Exception : strSta = "" : End Try
            Try : strFec = Mid(strLinea, 8, 8).Trim : Catch ex As Exception : strFec = "" : End Try
            'SI LA FECHA ESTA MAL PONE EL 01-01-80
            Try : datFec = Mid(strFec, 1, 4) & "," & Mid(strFec, 5, 2) & "," & Mid(strFec, 7, 2) : Catch ex As Exception : datFec = "1980,1,1" : End Try
            objStreamReader.Close()
        Catch ex As Exception
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' The listener binds to every interface on puerto and handles clients one after another. The
    ''' reply holds only the ASCII status word; the PDF itself stays on disk.
    ''' </summary>
    Private Sub listen()
        Try
            Dim listener As New System.Net.Sockets.TcpListener(Net.IPAddress.Any, puerto)
            listener.Start()

            While True
                Dim client As System.Net.Sockets.TcpClient = listener.AcceptTcpClient
                ' A client that leaves before its answer is written ends only its own request.
                Try
                    Dim streamRecibo As Net.Sockets.NetworkStream = client.GetStream()
                    ' In VB the bound is the upper index, so the buffer has ReceiveBufferSize+1
                    ' bytes, and whatever is not filled stays zero.
                    Dim req(client.ReceiveBufferSize) As Byte
                    ' A single Read is made, so a key split over several packets is read only in
                    ' part.
                    streamRecibo.Read(req, 0, client.ReceiveBufferSize)
                    Dim ReqReporte As String = System.Text.Encoding.ASCII.GetString(req)
                    ' Only the NUL padding is trimmed. A key sent with a trailing newline, such as
                    ' "01" plus CR LF, therefore matches no report case and fails to parse as a
                    ' number.
                    Dim strCve As String = ReqReporte.Trim(vbNullChar)
                    LstResultAdd(CType(client.Client.RemoteEndPoint, System.Net.IPEndPoint).Address.ToString + ",Reporte " + strCve + " Solicitado.")
                    Dim strRespuesta As String = GeneraReporte(strCve)
                    If strRespuesta = "ok" Then
                        LstResultAdd(CType(client.Client.RemoteEndPoint, System.Net.IPEndPoint).Address.ToString + ",Reporte " + strCve + " Generado.")
                    Else
                        LstResultAdd(CType(client.Client.RemoteEndPoint, System.Net.IPEndPoint).Address.ToString + ",Reporte " + strCve + " Error al Generar.")
                    End If
                    Dim bytRespuesta() As Byte = System.Text.Encoding.ASCII.GetBytes(strRespuesta)
                    streamRecibo.Write(bytRespuesta, 0, bytRespuesta.Length)
                Catch ex As Exception When Not TypeOf ex Is Threading.ThreadAbortException
                End Try
                ' The client is closed after every request, including failed ones, because the
                ' inner Try catches errors before this line.
                client.Close()
            End While
        Catch ex As Exception When Not TypeOf ex Is Threading.ThreadAbortException
            ' Mono aborts background threads when the program ends; that ends the thread quietly.
            MsgBox(ex.Message)
            ' This path is reached when the listener cannot start or stop accepting, for example
            ' when the port is already in use. DoClose lets the exit go through FormClosing.
            DoClose = True
            Application.Exit()
        End Try
    End Sub
    ''' <summary>
    ''' Returns the first IPv4 address in the DNS entry for server, in the order the resolver lists
    ''' them, and throws when the entry has none.
    ''' </summary>
    Public Function GetIpV4(ByVal server As String) As String

        Dim host As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(server)
        Dim resul As String = ""

        For Each ip As System.Net.IPAddress In host.AddressList
            If ip.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                resul = ip.ToString()
                Exit For
            End If
        Next

        If resul = "" Then
            Throw New Exception("No IPv4 found!")
        End If

        Return resul

    End Function

#Region "Threading Delegates"
    ''' <summary>
    ''' Its signature matches LstResultAdd so that the method can queue itself onto the UI thread.
    ''' </summary>
    Private Delegate Sub LstAddInvoker(ByVal str As String)
#End Region

#Region "ListBox Delegates Implementations"
    Public Sub LstResultAdd(ByVal str As String)
        If LstResult.InvokeRequired Then
            Dim d As New LstAddInvoker(AddressOf LstResultAdd)
            LstResult.BeginInvoke(d, New Object() {str})
        Else
            Dim strRenglon As String = DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss:ffff") & " - " & str.Split(",")(0) & "  >> /> : " & str.Split(",")(1)
            ' The newest entry goes to index 0, and lblReg shows the running count.
            LstResult.Items.Insert(0, strRenglon)
            lblReg.Text = LstResult.Items.Count.ToString
        End If
    End Sub
#End Region

    ''' <summary>
    ''' The answer depends only on whether the PDF file exists after CalculaRep. For numeric keys,
    ''' ExportaReporte deletes the old file first.
    ''' </summary>
    Public Function GeneraReporte(ByVal strRep As String) As String
        Dim varRespuestaFinal As String = "no"
        Dim PDFReporte As Byte() = New Byte() {0}
        ' Key "01" gives Rep01.pdf in strPathReps; the key text is used as written.
        Dim strNomRep As String = "Rep" + strRep
        CalculaRep(strRep)
        If System.IO.File.Exists(strPathReps + strNomRep + ".pdf") = True Then
            PDFReporte = System.IO.File.ReadAllBytes(strPathReps + strNomRep + ".pdf")
            varRespuestaFinal = "ok"
        End If
        Return varRespuestaFinal
    End Function


    ' '*******a partir de aqui se adicciono******

    Public Sub CalculaRep(ByVal strRepN As String)
        ' Keys other than those listed leave Salida as an empty table and still go on to export; a
        ' key that is not a whole number exports nothing, so GeneraReporte answers "no".
        Dim Salida As New System.Data.DataTable()
        ' Cases match exact strings, and each one calls its calculation with the same fixed
        ' arguments.
        Select Case strRepN
            Case "01"
                Salida = CalculaReporte01("0", "localhost", True, False, "01012001")
            Case "02"
                Salida = CalculaReporte02("0", "localhost", True, False, "01012001")
            Case "03"
                Salida = CalculaReporte03("0", "localhost", True, False, "01012001")
            Case "04"
                Salida = CalculaReporte04("0", "localhost", True, False, "01012001")
            Case "05"
                Salida = CalculaReporte05("0", "localhost", True, False, "01012001")
            Case "07"
                Salida = CalculaReporte07("0", "localhost", True, False, "01012001")
        End Select
        Dim intRep As Integer
        ' Parsing is looser than the Select: key "1" matches no case, yet parses to 1, so an empty
        ' table is exported to Rep1.pdf with cyrVentas.
        If Integer.TryParse(strRepN, intRep) Then ExportaReporte(strPathReps + "Rep" + strRepN + ".pdf", Salida, intRep)
    End Sub

    ' '*******fin de aqui se adicciono*****
    Public Sub ExportaReporte(ByVal stRepName As String, ByVal dtResult As System.Data.DataTable, ByVal rep As Integer)
        Dim reporte As New CrystalDecisions.CrystalReports.Engine.ReportClass
        Dim titulorep As String = String.Empty
        Select Case rep
            Case 1 : reporte = New cyrVentas : titulorep = "VENTAS"
            Case 2 : reporte = New cyrVentas2 : titulorep = "VENTAS  POR  PLU"
            Case 3 : reporte = New cyrCortYdesc : titulorep = "CORTESIAS Y DESCUENTOS"
            Case 4 : reporte = New cyrCancPlus : titulorep = "CANCELACIONES"
            Case 5 : reporte = New cyrVtaPorTipo : titulorep = "VENTAS  POR  TIPO"
            Case 7 : reporte = New cyrAudCtas : titulorep = "AUDITORIA  DE  CUENTAS"
        End Select
        ' The company name from the parameter file replaces mNombreEmpresa only when it is
        ' non-empty; otherwise the earlier value is printed.
        If strNombreEmpresa <> "" Then
            mNombreEmpresa = strNombreEmpresa
        End If
        Try
            ' File.Delete does not raise for a missing file. Deleting first means a failed export
            ' leaves no PDF behind, so GeneraReporte answers "no" instead of reporting a stale
            ' file.
            System.IO.File.Delete(stRepName)
            reporte.SetDataSource(dtResult)
            ' These names have to match the parameters defined in every report class used. Tarjeta
            ' and Terminal are fixed texts.
            reporte.SetParameterValue("NombreEmpresa", mNombreEmpresa)
            reporte.SetParameterValue("Titulo", titulorep)
            reporte.SetParameterValue("Tarjeta", "9999 VENTAS")
            reporte.SetParameterValue("Terminal", "t00  L01")
            reporte.SetParameterValue("FechaVenta", "Ventas del día " + mDatFecOrder.ToShortDateString)
            reporte.SetParameterValue("Mensaje", DateTime.Now)

            ' Report 1 also receives the decRep01/intRep01 totals as they stand when the export
            ' runs; TotalIVA is the open IVA plus the closed IVA.
            If rep = 1 Then
                reporte.SetParameterValue("TotalAbierto", decRep01TotAbierto)
                reporte.SetParameterValue("TotalCerrado", decRep01TotCerrado)
                reporte.SetParameterValue("TotalIVA", decRep01TotAbiertoIva + decRep01TotCerradoIva)
                reporte.SetParameterValue("NumCtas", intRep01NumCtas)
                reporte.SetParameterValue("NumCtasAbiertas", intRep01NumAbiertas)
                reporte.SetParameterValue("TotCortDes", decRep01TotalCortDesc)
                reporte.SetParameterValue("TotCancel", decRep01TotCancelaciones)
                reporte.SetParameterValue("NumCortDes", intRep01NumCortDes)
                reporte.SetParameterValue("NumCanc", intRep01NumCancel)

            End If
            If rep = 7 Then
                reporte.SetParameterValue("Cobrado", decRep07TotCobrado)
            End If
            ' A printer name that cannot be set is ignored, since the PDF export goes ahead
            ' without it.
            Try : reporte.PrintOptions.PrinterName = mImpSvr : Catch ex As Exception : End Try
            reporte.ExportToDisk(ExportFormatType.PortableDocFormat, stRepName)
        Catch ex As Exception
        End Try
        ' Each request's document is released, so the engine's jobs and temporary files do not pile up.
        reporte.Dispose()
    End Sub


#Region "Declaraciones licencia web"

    ''' <summary>
    ''' Form1_Load replaces this with the folder on the working drive before any request is served.
    ''' </summary>
    Dim strPathReps As String = "C:\ValdoraDocs\Reps\Pos\"

#End Region


    ''' <summary>
    ''' The TCP port the listener binds on all interfaces.
    ''' </summary>
    Private puerto As Integer = 9150
End Class
