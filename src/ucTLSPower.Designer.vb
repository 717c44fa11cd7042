Partial Class ucTLSPower
    Inherits ODAPanel

#Region "Windows Form Designer generated code "
    'UserControl overrides dispose to clean up the component list.

    Private components As System.ComponentModel.Container
    Friend WithEvents grpLambdaZero As System.Windows.Forms.GroupBox
    Friend WithEvents lblNextLambdaZeroCaption As System.Windows.Forms.Label
    Friend WithEvents lblNextLambdaZero As System.Windows.Forms.Label
    Friend WithEvents btnSettleNow As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpLambdaZero = New System.Windows.Forms.GroupBox
        Me.lblNextLambdaZeroCaption = New System.Windows.Forms.Label
        Me.lblNextLambdaZero = New System.Windows.Forms.Label
        Me.btnSettleNow = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.grpLambdaZero.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblNextLambdaZeroCaption
        '
        Me.lblNextLambdaZeroCaption.Location = New System.Drawing.Point(8, 24)
        Me.lblNextLambdaZeroCaption.Name = "lblNextLambdaZeroCaption"
        Me.lblNextLambdaZeroCaption.Size = New System.Drawing.Size(168, 16)
        Me.lblNextLambdaZeroCaption.TabIndex = 0
        Me.lblNextLambdaZeroCaption.Text = "Next TLS settling in:"
        '
        'lblNextLambdaZero
        '
        Me.lblNextLambdaZero.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNextLambdaZero.Location = New System.Drawing.Point(8, 44)
        Me.lblNextLambdaZero.Name = "lblNextLambdaZero"
        Me.lblNextLambdaZero.Size = New System.Drawing.Size(168, 24)
        Me.lblNextLambdaZero.TabIndex = 1
        Me.lblNextLambdaZero.Text = "Unknown"
        Me.lblNextLambdaZero.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSettleNow
        '
        Me.btnSettleNow.Location = New System.Drawing.Point(8, 80)
        Me.btnSettleNow.Name = "btnSettleNow"
        Me.btnSettleNow.Size = New System.Drawing.Size(168, 32)
        Me.btnSettleNow.TabIndex = 2
        Me.btnSettleNow.Text = "&Settle Now"
        '
        'grpLambdaZero
        '
        Me.grpLambdaZero.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblNextLambdaZeroCaption, Me.lblNextLambdaZero, Me.btnSettleNow})
        Me.grpLambdaZero.Location = New System.Drawing.Point(8, 40)
        Me.grpLambdaZero.Name = "grpLambdaZero"
        Me.grpLambdaZero.Size = New System.Drawing.Size(184, 124)
        Me.grpLambdaZero.TabIndex = 0
        Me.grpLambdaZero.TabStop = False
        Me.grpLambdaZero.Text = "TLS Settling (Lambda Zero)"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(8, 336)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 32)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "&Close"
        '
        'ucTLSPower
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grpLambdaZero, Me.btnClose})
        Me.Name = "ucTLSPower"
        Me.grpLambdaZero.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
