Imports System.Data.SqlClient
Imports System.Reflection

''' <summary>
''' The report service behind the licence check: the form as Form1_Load leaves it once the licence
''' passes, a day's accounts put into the database through the SQL Server stand-in, and each report
''' read back from its PDF.
''' </summary>
Public Class ReportesTests

    Private Shared ReadOnly frm As CalvaVik = Preparar()

    Private Shared Function Preparar() As CalvaVik
        Dim f As New CalvaVik
        ' Mid(CurDir(), 1, 2) keeps only the drive, such as "C:", so the reports folder sits at
        ' the root of the current drive; LeePdf rebuilds the same path.
        Dim strPath As String = Mid(CurDir(), 1, 2) & "\ValdoraDocs\Reps\Pos\"
        ' Form1_Load never runs here, so the private report path is set by reflection; renaming
        ' that field makes this throw and every test fail.
        GetType(CalvaVik).GetField("strPathReps", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, strPath)
        System.IO.Directory.CreateDirectory(strPath)
        Using cnn As New SqlConnection("Data Source=localhost;Initial Catalog=BDPdv;User ID=sa;Password=;"), cmd As New SqlCommand("", cnn)
            cnn.Open()
            ' Child rows (discounts, details) go before the accounts and products they refer to,
            ' so each run starts from an empty day.
            cmd.CommandText = "DELETE FROM PdvDes; DELETE FROM PdvDet; DELETE FROM PdvCta; DELETE FROM PdvPlu"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "INSERT INTO PdvPlu VALUES ('P1', 'Tacos', '1'); INSERT INTO PdvPlu VALUES ('P2', 'Refresco', '2')"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "INSERT INTO PdvCta VALUES (@Num, @Fec, @Sta, @Cob)"
            ' Accounts 1 (open, today) and 2 (closed, today, 200 collected) make the day; account
            ' 99 is dated yesterday, so any "99 | " row in a report means the date filter failed.
            For Each cta As Object() In {New Object() {1, Today.AddHours(10), "A", DBNull.Value}, New Object() {2, Today.AddHours(12), "C", 200D}, New Object() {99, Today.AddDays(-1), "C", 58D}}
                ' The command is reused across accounts, so the previous parameters must go or
                ' adding "@Num" again would clash.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@Num", cta(0)) : cmd.Parameters.AddWithValue("@Fec", cta(1))
                cmd.Parameters.AddWithValue("@Sta", cta(2)) : cmd.Parameters.AddWithValue("@Cob", cta(3))
                cmd.ExecuteNonQuery()
            Next
            cmd.Parameters.Clear()
            ' The last detail field marks a cancelled line: account 1's Refresco (58) is
            ' cancelled, so account 1 totals 116, not 174, and Refresco sells 3, not 4.
            cmd.CommandText = "INSERT INTO PdvDet VALUES (1, 'P1', 2, 116, 16, 0); INSERT INTO PdvDet VALUES (1, 'P2', 1, 58, 8, 1);" &
                "INSERT INTO PdvDet VALUES (2, 'P2', 3, 174, 24, 0); INSERT INTO PdvDet VALUES (99, 'P1', 1, 58, 8, 0);" &
                "INSERT INTO PdvDes VALUES (2, 'D1', 10); INSERT INTO PdvDes VALUES (2, 'C1', 5.5); INSERT INTO PdvDes VALUES (99, 'D1', 7)"
            ' The batch reports rows affected across all its statements: 4 detail rows plus 3
            ' discount rows give 7.
            Assert.Equal(7, cmd.ExecuteNonQuery())
        End Using
        Return f
    End Function

    Private Shared Function LeePdf(ByVal strRep As String) As String
        ' pdftotext with "-" writes the text to standard output; "-layout" keeps the columns on
        ' one line, so fragments such as "P1 | Tacos | 2 | 116" can match.
        Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & Mid(CurDir(), 1, 2) & "/ValdoraDocs/Reps/Pos/Rep" & strRep & ".pdf"" -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Reading the whole output before WaitForExit keeps a full pipe from blocking the child
        ' while the test waits on it.
        Dim strTexto As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return strTexto
    End Function

    <Theory>
    <InlineData("01", "Titulo: VENTAS;TotalAbierto: 116;TotalCerrado: 174;TotalIVA: 40;NumCtas: 2;NumCtasAbiertas: 1;TotCortDes: 15.5;TotCancel: 58;NumCortDes: 2;NumCanc: 1;2 | ", "99 | ")>
    <InlineData("02", "P1 | Tacos | 2 | 116;P2 | Refresco | 3 | 174", "P2 | Refresco | 4")>
    <InlineData("03", "2 | D1 | 10;2 | C1 | 5.5", "99 | ")>
    <InlineData("04", "Titulo: CANCELACIONES;1 | P2 | Refresco | 1.00 | 58.00", "2 | P2")>
    <InlineData("05", "1 | 2 | 116;2 | 3 | 174", "1 | 3")>
    <InlineData("07", "Cobrado: 200;Cuenta | Estado | Total | Cobrado;1 | A | 116 |", "99 | ")>
    Public Sub CadaReporteLlevaLasCuentasDelDia(ByVal strRep As String, ByVal strEsperado As String, ByVal strAusente As String)
        Assert.Equal("ok", frm.GeneraReporte(strRep))
        Dim strTexto As String = LeePdf(strRep)
        ' Each ";"-separated fragment must appear somewhere in the PDF text.
        For Each s In strEsperado.Split(";"c).Select(Function(x) x.Trim)
            Assert.Contains(s, strTexto)
        Next
        Assert.DoesNotContain(strAusente.Trim, strTexto)
    End Sub

    <Fact>
    Public Sub ElListenerContestaOkONoYLoAnota()
        ' listen is private and blocks, so it runs on a background thread that will not keep the
        ' test process alive.
        Dim th As New Threading.Thread(Sub() GetType(CalvaVik).GetMethod("listen", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing))
        th.IsBackground = True
        th.Start()
        ' The pause gives the listener time to bind port 9150 before the first client connects.
        Threading.Thread.Sleep(500)
        ' A client that leaves before its answer, and a key that is not a number, end only their own
        ' request: the listener answers the next ones.
        Using cli As New Net.Sockets.TcpClient("127.0.0.1", 9150) With {.LingerState = New Net.Sockets.LingerOption(True, 0)}
            cli.GetStream().Write(Text.Encoding.ASCII.GetBytes("05"), 0, 2)
        End Using
        ' Each pair is a two-byte request and the expected reply; "06" is expected to answer "no".
        For Each par In {({"05", "ok"}), ({"ab", "no"}), ({"06", "no"})}
            Using cli As New Net.Sockets.TcpClient("127.0.0.1", 9150) With {.ReceiveTimeout = 10000}
                Dim ns = cli.GetStream()
                ns.Write(Text.Encoding.ASCII.GetBytes(par(0)), 0, 2)
                Dim buf(9) As Byte
                ' The reply is taken from one Read of at most 10 bytes, so it must arrive in a
                ' single segment.
                Assert.Equal(par(1), Text.Encoding.ASCII.GetString(buf, 0, ns.Read(buf, 0, 10)))
            End Using
        Next
        Assert.Contains(frm.LstResult.Items.Cast(Of String), Function(s) s.EndsWith("Reporte 06 Error al Generar."))
        Assert.Contains(frm.LstResult.Items.Cast(Of String), Function(s) s.EndsWith("Reporte 05 Generado."))
        ' The label shows the number of log lines, kept in step with the list.
        Assert.Equal(frm.LstResult.Items.Count.ToString, frm.lblReg.Text)
    End Sub

    <Fact>
    Public Sub LosParametrosGuardadosLleganAlSiguienteReporte()
        Dim dlg As New AltaParametros
        dlg.Show()
        dlg.txtImpresora.Text = "ImpCocina" : dlg.txtTipoDesc.Text = "D1" : dlg.txtTipoPlu.Text = "2" : dlg.txtEmpresa.Text = "Taqueria Sur"
        dlg.btnAceptar.PerformClick()
        Try
            ' Leer_Parametros reloads the saved parameters into the shared form before the next
            ' report.
            GetType(CalvaVik).GetMethod("Leer_Parametros", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing)
            Assert.Equal("ok", frm.GeneraReporte("02"))
            Dim strTexto As String = LeePdf("02")
            Assert.Contains("PrinterName: ImpCocina", strTexto)
            Assert.Contains("NombreEmpresa: Taqueria Sur", strTexto)
            Assert.Contains("P2 | Refresco", strTexto)
            ' Product type "2" keeps only Refresco, so Tacos (type "1") must vanish from report
            ' 02.
            Assert.DoesNotContain("P1 | Tacos", strTexto)
            frm.GeneraReporte("03")
            ' Discount type "D1" filters report 03, so the C1 discount of 5.5 drops out.
            Assert.DoesNotContain("C1", LeePdf("03"))
        Finally
            ' Removing the saved file and the shared type arrays keeps these filters out of the
            ' other tests.
            System.IO.File.Delete(Mid(CurDir(), 1, 2) & "\ValdoraDocs\CalvaVik.dat")
            arrTipoDesc = Nothing : arrTipoPlu = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub BorrarPantallaLimpiaLaLista()
        frm.LstResult.Items.Add("x")
        ' OnButtonClick is protected, so reflection raises the toolbar click for the Iniciar
        ' button directly.
        GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm.tbaPrincipal, {New ToolBarButtonClickEventArgs(frm.Iniciar)})
        Assert.Empty(frm.LstResult.Items)
    End Sub

End Class
