<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AltaParametros
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblImpresora = New System.Windows.Forms.Label
        Me.txtImpresora = New System.Windows.Forms.TextBox
        Me.lblTipoDesc = New System.Windows.Forms.Label
        Me.txtTipoDesc = New System.Windows.Forms.TextBox
        Me.lblTipoPlu = New System.Windows.Forms.Label
        Me.txtTipoPlu = New System.Windows.Forms.TextBox
        Me.lblMinimo = New System.Windows.Forms.Label
        Me.txtMinimo = New System.Windows.Forms.TextBox
        Me.lblEmpresa = New System.Windows.Forms.Label
        Me.txtEmpresa = New System.Windows.Forms.TextBox
        Me.btnAceptar = New System.Windows.Forms.Button
        Me.btnCancelar = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblImpresora
        '
        Me.lblImpresora.Location = New System.Drawing.Point(12, 15)
        Me.lblImpresora.Name = "lblImpresora"
        Me.lblImpresora.Size = New System.Drawing.Size(130, 16)
        Me.lblImpresora.Text = "Impresora:"
        '
        'txtImpresora
        '
        Me.txtImpresora.Location = New System.Drawing.Point(148, 12)
        Me.txtImpresora.Name = "txtImpresora"
        Me.txtImpresora.Size = New System.Drawing.Size(260, 20)
        Me.txtImpresora.TabIndex = 0
        '
        'lblTipoDesc
        '
        Me.lblTipoDesc.Location = New System.Drawing.Point(12, 43)
        Me.lblTipoDesc.Name = "lblTipoDesc"
        Me.lblTipoDesc.Size = New System.Drawing.Size(130, 16)
        Me.lblTipoDesc.Text = "Tipos de descuento:"
        '
        'txtTipoDesc
        '
        Me.txtTipoDesc.Location = New System.Drawing.Point(148, 40)
        Me.txtTipoDesc.Name = "txtTipoDesc"
        Me.txtTipoDesc.Size = New System.Drawing.Size(260, 20)
        Me.txtTipoDesc.TabIndex = 1
        '
        'lblTipoPlu
        '
        Me.lblTipoPlu.Location = New System.Drawing.Point(12, 71)
        Me.lblTipoPlu.Name = "lblTipoPlu"
        Me.lblTipoPlu.Size = New System.Drawing.Size(130, 16)
        Me.lblTipoPlu.Text = "Tipos de PLU:"
        '
        'txtTipoPlu
        '
        Me.txtTipoPlu.Location = New System.Drawing.Point(148, 68)
        Me.txtTipoPlu.Name = "txtTipoPlu"
        Me.txtTipoPlu.Size = New System.Drawing.Size(260, 20)
        Me.txtTipoPlu.TabIndex = 2
        '
        'lblMinimo
        '
        Me.lblMinimo.Location = New System.Drawing.Point(12, 99)
        Me.lblMinimo.Name = "lblMinimo"
        Me.lblMinimo.Size = New System.Drawing.Size(130, 16)
        Me.lblMinimo.Text = "Mínimo:"
        '
        'txtMinimo
        '
        Me.txtMinimo.Location = New System.Drawing.Point(148, 96)
        Me.txtMinimo.Name = "txtMinimo"
        Me.txtMinimo.Size = New System.Drawing.Size(260, 20)
        Me.txtMinimo.TabIndex = 3
        '
        'lblEmpresa
        '
        Me.lblEmpresa.Location = New System.Drawing.Point(12, 127)
        Me.lblEmpresa.Name = "lblEmpresa"
        Me.lblEmpresa.Size = New System.Drawing.Size(130, 16)
        Me.lblEmpresa.Text = "Nombre de la empresa:"
        '
        'txtEmpresa
        '
        Me.txtEmpresa.Location = New System.Drawing.Point(148, 124)
        Me.txtEmpresa.Name = "txtEmpresa"
        Me.txtEmpresa.Size = New System.Drawing.Size(260, 20)
        Me.txtEmpresa.TabIndex = 4
        '
        'btnAceptar
        '
        Me.btnAceptar.Location = New System.Drawing.Point(252, 154)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(75, 23)
        Me.btnAceptar.TabIndex = 5
        Me.btnAceptar.Text = "&Aceptar"
        '
        'btnCancelar
        '
        Me.btnCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelar.Location = New System.Drawing.Point(333, 154)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelar.TabIndex = 6
        Me.btnCancelar.Text = "&Cancelar"
        '
        'AltaParametros
        '
        Me.AcceptButton = Me.btnAceptar
        Me.CancelButton = Me.btnCancelar
        Me.ClientSize = New System.Drawing.Size(420, 189)
        Me.Controls.Add(Me.lblImpresora)
        Me.Controls.Add(Me.txtImpresora)
        Me.Controls.Add(Me.lblTipoDesc)
        Me.Controls.Add(Me.txtTipoDesc)
        Me.Controls.Add(Me.lblTipoPlu)
        Me.Controls.Add(Me.txtTipoPlu)
        Me.Controls.Add(Me.lblMinimo)
        Me.Controls.Add(Me.txtMinimo)
        Me.Controls.Add(Me.lblEmpresa)
        Me.Controls.Add(Me.txtEmpresa)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.btnCancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AltaParametros"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Alta de parámetros"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblImpresora As System.Windows.Forms.Label
    Friend WithEvents txtImpresora As System.Windows.Forms.TextBox
    Friend WithEvents lblTipoDesc As System.Windows.Forms.Label
    Friend WithEvents txtTipoDesc As System.Windows.Forms.TextBox
    Friend WithEvents lblTipoPlu As System.Windows.Forms.Label
    Friend WithEvents txtTipoPlu As System.Windows.Forms.TextBox
    Friend WithEvents lblMinimo As System.Windows.Forms.Label
    Friend WithEvents txtMinimo As System.Windows.Forms.TextBox
    Friend WithEvents lblEmpresa As System.Windows.Forms.Label
    Friend WithEvents txtEmpresa As System.Windows.Forms.TextBox
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
End Class
