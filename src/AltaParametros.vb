''' <summary>
''' Shows and saves ValdoraDocs\CalvaVik.dat, one value a line in the order that CalvaVik reads
''' them: printer, discount types, PLU types, the fourth value and the company name.
''' </summary>
Public Class AltaParametros

    Dim strArch As String = Mid(CurDir(), 1, 2) & "\ValdoraDocs\CalvaVik.dat"

    Private Sub AltaParametros_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If System.IO.File.Exists(strArch) Then
            Dim lines As String() = System.IO.File.ReadAllLines(strArch)
            Dim txts As TextBox() = {txtImpresora, txtTipoDesc, txtTipoPlu, txtMinimo, txtEmpresa}
            For i As Integer = 0 To Math.Min(lines.Length, txts.Length) - 1
                txts(i).Text = lines(i)
            Next
        End If
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        System.IO.File.WriteAllLines(strArch, {txtImpresora.Text, txtTipoDesc.Text, txtTipoPlu.Text, txtMinimo.Text, txtEmpresa.Text})
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
