Imports System.Data.SqlClient

''' <summary>
''' Values shared by the form and the reports, and the six point-of-sale reports, each computed
''' from the database and returned as the rows that its report prints.
''' </summary>
Module modGlobal

    Public mImpSvr As String, mEmp As String, mNomEmpL As String, mPos As String, mLoc As String
    Public mLicAutPc As String = "", mLicPc As String = ""
    Public modCnx As Integer
    Public modstrcnnBDPdv As String
    ''' <summary>
    ''' Type filters for LeeTabla: reports 02 and 05 filter PLUs by arrTipoPlu and report 03 filters
    ''' discounts by arrTipoDesc; Nothing, or only blank entries, means no filter.
    ''' </summary>
    Public arrTipoDesc() As String, arrTipoPlu() As String
    Public mNombreEmpresa As String = ""
    ''' <summary>
    ''' LeeTabla sets this to Today before every query, so a value stored here beforehand does not
    ''' change the day the reports read.
    ''' </summary>
    Public mDatFecOrder As Date = Today

    ''' <summary>
    ''' Filled by CalculaReporte01 and read after it returns; each call resets or reassigns every
    ''' one of these, so they describe only the latest run.
    ''' </summary>
    Public decRep01TotAbierto, decRep01TotCerrado, decRep01TotAbiertoIva, decRep01TotCerradoIva As Decimal
    Public intRep01NumCtas, intRep01NumAbiertas As Integer
    Public decRep01TotalCortDesc, decRep01TotCancelaciones As Decimal
    Public intRep01NumCortDes, intRep01NumCancel As Integer
    Public decRep07TotCobrado As Decimal

    ' Each account of the day with its sale (cancelled lines left out), its tax and what was collected.
    Private Const strSqlCtas As String =
        "SELECT c.PdvCta_Num AS Cuenta, c.PdvCta_Fec AS Fecha, c.PdvCta_Sta AS Estado, " &
        "COALESCE(SUM(CASE WHEN d.PdvDet_Cnc = 0 THEN d.PdvDet_Imp END), 0) AS Total, " &
        "COALESCE(SUM(CASE WHEN d.PdvDet_Cnc = 0 THEN d.PdvDet_Iva END), 0) AS Iva, c.PdvCta_Cob AS Cobrado " &
        "FROM PdvCta c LEFT JOIN PdvDet d ON d.PdvDet_Cta = c.PdvCta_Num " &
        "WHERE c.PdvCta_Fec >= @Ini AND c.PdvCta_Fec < @Fin " &
        "GROUP BY c.PdvCta_Num, c.PdvCta_Fec, c.PdvCta_Sta, c.PdvCta_Cob ORDER BY c.PdvCta_Num"

    ' Sale lines of the day joined to their PLU; {0} is 0 for sold lines, 1 for cancelled ones.
    Private Const strSqlDet As String =
        "FROM PdvDet d JOIN PdvCta c ON c.PdvCta_Num = d.PdvDet_Cta JOIN PdvPlu p ON p.PdvPlu_Cve = d.PdvDet_Plu " &
        "WHERE c.PdvCta_Fec >= @Ini AND c.PdvCta_Fec < @Fin AND d.PdvDet_Cnc = {0}"

    ''' <summary>
    ''' Estado "A" counts as open and any other status as closed. Example: an open account with
    ''' Total 100 and Iva 16 and a closed one with 50 and 8 give TotAbierto 100, TotAbiertoIva 16,
    ''' TotCerrado 50, TotCerradoIva 8, NumAbiertas 1 and NumCtas 2.
    ''' </summary>
    Public Function CalculaReporte01(ByVal strTerminal As String, ByVal strServer As String, ByVal bolHoy As Boolean, ByVal bolHist As Boolean, ByVal strFecha As String) As DataTable
        Dim datCtas As DataTable = LeeTabla(strServer, strSqlCtas, "", Nothing)
        decRep01TotAbierto = 0 : decRep01TotCerrado = 0 : decRep01TotAbiertoIva = 0 : decRep01TotCerradoIva = 0
        intRep01NumAbiertas = 0
        For Each dr As DataRow In datCtas.Rows
            If dr("Estado") = "A" Then
                ' Total and Iva are never null here, because the query's COALESCE turns an account
                ' that has no sale lines, which the LEFT JOIN still keeps, into zeros.
                decRep01TotAbierto += dr("Total") : decRep01TotAbiertoIva += dr("Iva") : intRep01NumAbiertas += 1
            Else
                decRep01TotCerrado += dr("Total") : decRep01TotCerradoIva += dr("Iva")
            End If
        Next
        intRep01NumCtas = datCtas.Rows.Count
        ' Reports 03 and 04 each run their own query, and only their row counts and Importe sums
        ' are kept.
        Dim datDes As DataTable = CalculaReporte03(strTerminal, strServer, bolHoy, bolHist, strFecha)
        decRep01TotalCortDesc = Suma(datDes) : intRep01NumCortDes = datDes.Rows.Count
        Dim datCan As DataTable = CalculaReporte04(strTerminal, strServer, bolHoy, bolHist, strFecha)
        decRep01TotCancelaciones = Suma(datCan) : intRep01NumCancel = datCan.Rows.Count
        Return datCtas
    End Function

    ''' <summary>
    ''' Format first fills strSqlDet's own {0} with 0; the literal "{0}" appended after it survives,
    ''' and LeeTabla turns it into the PLU type filter.
    ''' </summary>
    Public Function CalculaReporte02(ByVal strTerminal As String, ByVal strServer As String, ByVal bolHoy As Boolean, ByVal bolHist As Boolean, ByVal strFecha As String) As DataTable
        Return LeeTabla(strServer, "SELECT p.PdvPlu_Cve AS Plu, p.PdvPlu_Des AS Descripcion, SUM(d.PdvDet_Can) AS Cantidad, SUM(d.PdvDet_Imp) AS Importe " &
                        String.Format(strSqlDet, 0) & "{0} GROUP BY p.PdvPlu_Cve, p.PdvPlu_Des ORDER BY p.PdvPlu_Cve", "p.PdvPlu_Tip", arrTipoPlu)
    End Function

    ''' <summary>
    ''' The type filter lands right after the date range and before ORDER BY.
    ''' </summary>
    Public Function CalculaReporte03(ByVal strTerminal As String, ByVal strServer As String, ByVal bolHoy As Boolean, ByVal bolHist As Boolean, ByVal strFecha As String) As DataTable
        Return LeeTabla(strServer, "SELECT s.PdvDes_Cta AS Cuenta, s.PdvDes_Tip AS Tipo, s.PdvDes_Imp AS Importe " &
                        "FROM PdvDes s JOIN PdvCta c ON c.PdvCta_Num = s.PdvDes_Cta " &
                        "WHERE c.PdvCta_Fec >= @Ini AND c.PdvCta_Fec < @Fin{0} ORDER BY s.PdvDes_Cta", "s.PdvDes_Tip", arrTipoDesc)
    End Function

    ''' <summary>
    ''' After strSqlDet's {0} becomes 1 no placeholder is left, so LeeTabla's Format changes nothing
    ''' and cancelled lines come back unfiltered.
    ''' </summary>
    Public Function CalculaReporte04(ByVal strTerminal As String, ByVal strServer As String, ByVal bolHoy As Boolean, ByVal bolHist As Boolean, ByVal strFecha As String) As DataTable
        Return LeeTabla(strServer, "SELECT d.PdvDet_Cta AS Cuenta, p.PdvPlu_Cve AS Plu, p.PdvPlu_Des AS Descripcion, d.PdvDet_Can AS Cantidad, d.PdvDet_Imp AS Importe " &
                        String.Format(strSqlDet, 1) & " ORDER BY d.PdvDet_Cta", "", Nothing)
    End Function

    ''' <summary>
    ''' Same filter as report 02, but grouped by PLU type, one row per type.
    ''' </summary>
    Public Function CalculaReporte05(ByVal strTerminal As String, ByVal strServer As String, ByVal bolHoy As Boolean, ByVal bolHist As Boolean, ByVal strFecha As String) As DataTable
        Return LeeTabla(strServer, "SELECT p.PdvPlu_Tip AS Tipo, SUM(d.PdvDet_Can) AS Cantidad, SUM(d.PdvDet_Imp) AS Importe " &
                        String.Format(strSqlDet, 0) & "{0} GROUP BY p.PdvPlu_Tip ORDER BY p.PdvPlu_Tip", "p.PdvPlu_Tip", arrTipoPlu)
    End Function

    ''' <summary>
    ''' Sums only the Cobrado values that are not null, then returns a copy holding just Cuenta,
    ''' Estado, Total and Cobrado in that order; ToTable with False keeps duplicate rows.
    ''' </summary>
    Public Function CalculaReporte07(ByVal strTerminal As String, ByVal strServer As String, ByVal bolHoy As Boolean, ByVal bolHist As Boolean, ByVal strFecha As String) As DataTable
        Dim datCtas As DataTable = LeeTabla(strServer, strSqlCtas, "", Nothing)
        decRep07TotCobrado = 0
        For Each dr As DataRow In datCtas.Rows
            If Not IsDBNull(dr("Cobrado")) Then decRep07TotCobrado += dr("Cobrado")
        Next
        Return datCtas.DefaultView.ToTable(False, "Cuenta", "Estado", "Total", "Cobrado")
    End Function

    ''' <summary>
    ''' An empty table gives 0.
    ''' </summary>
    Private Function Suma(ByVal datTabla As DataTable) As Decimal
        Suma = 0
        For Each dr As DataRow In datTabla.Rows
            Suma += dr("Importe")
        Next
    End Function

    ''' <summary>
    ''' Runs a report's query for the current day (mDatFecOrder). "{0}" in the query takes an
    ''' "AND campo IN (...)" over the non-blank types given; with none, every type counts.
    ''' </summary>
    Private Function LeeTabla(ByVal strServer As String, ByVal strSql As String, ByVal strCampo As String, ByVal arrTipos() As String) As DataTable
        ' Today has no time part, so @Ini and @Fin cover midnight up to, but not including, the
        ' next midnight.
        mDatFecOrder = Today
        ' Rebuilt from strServer on every call and stored in the global, which therefore holds the
        ' last server queried.
        modstrcnnBDPdv = "Data Source=" & strServer & ";Initial Catalog=BDPdv;User ID=sa;Password=;"
        Dim datTabla As New DataTable
        Using cnn As New SqlConnection(modstrcnnBDPdv), cmd As New SqlCommand("", cnn)
            cmd.Parameters.AddWithValue("@Ini", mDatFecOrder)
            cmd.Parameters.AddWithValue("@Fin", mDatFecOrder.AddDays(1))
            Dim lstTipos As New List(Of String)
            If arrTipos IsNot Nothing Then
                For Each strTipo As String In arrTipos
                    If strTipo.Trim <> "" Then
                        ' Names are numbered by the entries kept, so blanks leave no gap: {"A", "
                        ' ", "B"} gives @T0 = A and @T1 = B and the clause " AND p.PdvPlu_Tip IN
                        ' (@T0,@T1)".
                        lstTipos.Add("@T" & lstTipos.Count)
                        cmd.Parameters.AddWithValue(lstTipos.Last, strTipo.Trim)
                    End If
                Next
            End If
            ' Type values travel only as parameters; the query text gains just their names or,
            ' when none are kept, an empty string in place of {0}.
            cmd.CommandText = String.Format(strSql, If(lstTipos.Count = 0, "", " AND " & strCampo & " IN (" & String.Join(",", lstTipos) & ")"))
            cnn.Open()
            Using dar As SqlDataReader = cmd.ExecuteReader()
                ' The table's column names come from the query aliases that CalculaReporte01,
                ' CalculaReporte07 and Suma read by name.
                datTabla.Load(dar)
            End Using
        End Using
        Return datTabla
    End Function

End Module
