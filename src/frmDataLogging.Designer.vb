Option Explicit On 
Option Strict On

Partial Class frmDataLogging
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Friend WithEvents chkIncludeEnvironmental As System.Windows.Forms.CheckBox
    Friend WithEvents rbExportNow As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents gbCollectFreq As System.Windows.Forms.GroupBox
    Friend WithEvents nudCollectFrequency As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMeasurement As System.Windows.Forms.Label
    Friend WithEvents lblCollectAfter As System.Windows.Forms.Label
    Friend WithEvents rbExportContinuously As System.Windows.Forms.RadioButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDataLogging))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.chkIncludeEnvironmental = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.gbCollectFreq = New System.Windows.Forms.GroupBox
        Me.lblMeasurement = New System.Windows.Forms.Label
        Me.lblCollectAfter = New System.Windows.Forms.Label
        Me.nudCollectFrequency = New System.Windows.Forms.NumericUpDown
        Me.rbExportContinuously = New System.Windows.Forms.RadioButton
        Me.rbExportNow = New System.Windows.Forms.RadioButton
        Me.GroupBox3.SuspendLayout()
        Me.gbCollectFreq.SuspendLayout()
        CType(Me.nudCollectFrequency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(88, 216)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(88, 32)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(192, 216)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 32)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "&Cancel"
        '
        'chkIncludeEnvironmental
        '
        Me.chkIncludeEnvironmental.Location = New System.Drawing.Point(16, 176)
        Me.chkIncludeEnvironmental.Name = "chkIncludeEnvironmental"
        Me.chkIncludeEnvironmental.Size = New System.Drawing.Size(264, 16)
        Me.chkIncludeEnvironmental.TabIndex = 18
        Me.chkIncludeEnvironmental.Text = "Environmental Testing Output Format"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.gbCollectFreq, Me.rbExportContinuously, Me.rbExportNow})
        Me.GroupBox3.Location = New System.Drawing.Point(8, 32)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(288, 136)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Export Period"
        '
        'gbCollectFreq
        '
        Me.gbCollectFreq.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblMeasurement, Me.lblCollectAfter, Me.nudCollectFrequency})
        Me.gbCollectFreq.Location = New System.Drawing.Point(16, 64)
        Me.gbCollectFreq.Name = "gbCollectFreq"
        Me.gbCollectFreq.Size = New System.Drawing.Size(256, 56)
        Me.gbCollectFreq.TabIndex = 11
        Me.gbCollectFreq.TabStop = False
        Me.gbCollectFreq.Text = "Export Frequency"
        '
        'lblMeasurement
        '
        Me.lblMeasurement.AutoSize = True
        Me.lblMeasurement.Location = New System.Drawing.Point(152, 24)
        Me.lblMeasurement.Name = "lblMeasurement"
        Me.lblMeasurement.Size = New System.Drawing.Size(87, 13)
        Me.lblMeasurement.TabIndex = 2
        Me.lblMeasurement.Text = "Measurement(s)"
        '
        'lblCollectAfter
        '
        Me.lblCollectAfter.AutoSize = True
        Me.lblCollectAfter.Location = New System.Drawing.Point(8, 24)
        Me.lblCollectAfter.Name = "lblCollectAfter"
        Me.lblCollectAfter.Size = New System.Drawing.Size(66, 13)
        Me.lblCollectAfter.TabIndex = 1
        Me.lblCollectAfter.Text = "Collect After"
        '
        'nudCollectFrequency
        '
        Me.nudCollectFrequency.Location = New System.Drawing.Point(80, 20)
        Me.nudCollectFrequency.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudCollectFrequency.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCollectFrequency.Name = "nudCollectFrequency"
        Me.nudCollectFrequency.Size = New System.Drawing.Size(64, 20)
        Me.nudCollectFrequency.TabIndex = 0
        Me.nudCollectFrequency.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'rbExportContinuously
        '
        Me.rbExportContinuously.Location = New System.Drawing.Point(24, 40)
        Me.rbExportContinuously.Name = "rbExportContinuously"
        Me.rbExportContinuously.Size = New System.Drawing.Size(232, 16)
        Me.rbExportContinuously.TabIndex = 3
        Me.rbExportContinuously.Text = "Continuously"
        '
        'rbExportNow
        '
        Me.rbExportNow.Checked = True
        Me.rbExportNow.Location = New System.Drawing.Point(24, 16)
        Me.rbExportNow.Name = "rbExportNow"
        Me.rbExportNow.Size = New System.Drawing.Size(232, 16)
        Me.rbExportNow.TabIndex = 2
        Me.rbExportNow.TabStop = True
        Me.rbExportNow.Text = "Now"
        '
        'frmDataLogging
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(304, 262)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkIncludeEnvironmental, Me.GroupBox3, Me.btnCancel, Me.btnOK})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDataLogging"
        Me.ShowInTaskbar = False
        Me.Text = "Data Logging"
        Me.GroupBox3.ResumeLayout(False)
        Me.gbCollectFreq.ResumeLayout(False)
        CType(Me.nudCollectFrequency, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region


End Class
