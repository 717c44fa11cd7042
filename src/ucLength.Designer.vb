Partial Class ucLength
    Inherits ODAPanel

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
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents AxNumMeasured1 As AxCWUIControlsLib.AxCWNumEdit
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucLength))
        Me.AxNumSpecified1 = New AxCWUIControlsLib.AxCWNumEdit()
        Me.AxNumIndexRefraction = New AxCWUIControlsLib.AxCWNumEdit()
        Me.lbl1units = New System.Windows.Forms.Label()
        Me.lblIndexRefraction = New System.Windows.Forms.Label()
        Me.btnDefaults = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.cmbLengthMode = New System.Windows.Forms.ComboBox()
        Me.AxNumSpecified2 = New AxCWUIControlsLib.AxCWNumEdit()
        Me.lbl2units = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.AxNumMeasured2 = New AxCWUIControlsLib.AxCWNumEdit()
        Me.AxNumMeasured1 = New AxCWUIControlsLib.AxCWNumEdit()
        Me.lblSpecifyNote = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblCalcNote = New System.Windows.Forms.Label()
        Me.btnBeginLength = New System.Windows.Forms.Button()
        Me.chkAlwaysMeasureLength = New System.Windows.Forms.CheckBox()
        CType(Me.AxNumSpecified1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxNumIndexRefraction, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxNumSpecified2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxNumMeasured2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxNumMeasured1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxNumSpecified1
        '
        Me.AxNumSpecified1.Location = New System.Drawing.Point(88, 144)
        Me.AxNumSpecified1.Name = "AxNumSpecified1"
        Me.AxNumSpecified1.OcxState = CType(resources.GetObject("AxNumSpecified1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumSpecified1.Size = New System.Drawing.Size(64, 24)
        Me.AxNumSpecified1.TabIndex = 1
        Me.AxNumSpecified1.Tag = 10
        '
        'AxNumIndexRefraction
        '
        Me.AxNumIndexRefraction.Location = New System.Drawing.Point(128, 208)
        Me.AxNumIndexRefraction.Name = "AxNumIndexRefraction"
        Me.AxNumIndexRefraction.OcxState = CType(resources.GetObject("AxNumIndexRefraction.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumIndexRefraction.Size = New System.Drawing.Size(56, 24)
        Me.AxNumIndexRefraction.TabIndex = 5
        Me.AxNumIndexRefraction.Tag = 10
        '
        'lbl1units
        '
        Me.lbl1units.Location = New System.Drawing.Point(160, 144)
        Me.lbl1units.Name = "lbl1units"
        Me.lbl1units.Size = New System.Drawing.Size(24, 24)
        Me.lbl1units.TabIndex = 4
        Me.lbl1units.Text = "m"
        Me.lbl1units.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblIndexRefraction
        '
        Me.lblIndexRefraction.Location = New System.Drawing.Point(0, 208)
        Me.lblIndexRefraction.Name = "lblIndexRefraction"
        Me.lblIndexRefraction.Size = New System.Drawing.Size(128, 24)
        Me.lblIndexRefraction.TabIndex = 4
        Me.lblIndexRefraction.Text = "Index of refraction, n ="
        Me.lblIndexRefraction.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnDefaults
        '
        Me.btnDefaults.Location = New System.Drawing.Point(104, 334)
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(80, 32)
        Me.btnDefaults.TabIndex = 9
        Me.btnDefaults.Text = "&Restore Defaults"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(12, 334)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 32)
        Me.btnClose.TabIndex = 8
        Me.btnClose.Text = "&Close"
        '
        'cmbLengthMode
        '
        Me.cmbLengthMode.Items.AddRange(New Object() {"Specify", "Measure"})
        Me.cmbLengthMode.Location = New System.Drawing.Point(88, 40)
        Me.cmbLengthMode.Name = "cmbLengthMode"
        Me.cmbLengthMode.Size = New System.Drawing.Size(88, 21)
        Me.cmbLengthMode.TabIndex = 0
        Me.cmbLengthMode.Text = "Specify"
        '
        'AxNumSpecified2
        '
        Me.AxNumSpecified2.Location = New System.Drawing.Point(88, 176)
        Me.AxNumSpecified2.Name = "AxNumSpecified2"
        Me.AxNumSpecified2.OcxState = CType(resources.GetObject("AxNumSpecified2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumSpecified2.Size = New System.Drawing.Size(64, 24)
        Me.AxNumSpecified2.TabIndex = 2
        Me.AxNumSpecified2.Tag = 10
        '
        'lbl2units
        '
        Me.lbl2units.Location = New System.Drawing.Point(160, 176)
        Me.lbl2units.Name = "lbl2units"
        Me.lbl2units.Size = New System.Drawing.Size(24, 24)
        Me.lbl2units.TabIndex = 9
        Me.lbl2units.Text = "m"
        Me.lbl2units.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 176)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 24)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Port 2 Length:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 144)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 24)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Port 1 Length:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AxNumMeasured2
        '
        Me.AxNumMeasured2.Location = New System.Drawing.Point(96, 168)
        Me.AxNumMeasured2.Name = "AxNumMeasured2"
        Me.AxNumMeasured2.OcxState = CType(resources.GetObject("AxNumMeasured2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumMeasured2.Size = New System.Drawing.Size(64, 24)
        Me.AxNumMeasured2.TabIndex = 4
        Me.AxNumMeasured2.Tag = 10
        '
        'AxNumMeasured1
        '
        Me.AxNumMeasured1.Location = New System.Drawing.Point(96, 136)
        Me.AxNumMeasured1.Name = "AxNumMeasured1"
        Me.AxNumMeasured1.OcxState = CType(resources.GetObject("AxNumMeasured1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxNumMeasured1.Size = New System.Drawing.Size(64, 24)
        Me.AxNumMeasured1.TabIndex = 3
        Me.AxNumMeasured1.Tag = 10
        '
        'lblSpecifyNote
        '
        Me.lblSpecifyNote.Location = New System.Drawing.Point(4, 80)
        Me.lblSpecifyNote.Name = "lblSpecifyNote"
        Me.lblSpecifyNote.Size = New System.Drawing.Size(192, 40)
        Me.lblSpecifyNote.TabIndex = 2
        Me.lblSpecifyNote.Text = "Length values below are also used in computing CD and PMD coefficients (see Defin" & _
            "e Trace panel)."
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 24)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Length Mode:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCalcNote
        '
        Me.lblCalcNote.Location = New System.Drawing.Point(4, 80)
        Me.lblCalcNote.Name = "lblCalcNote"
        Me.lblCalcNote.Size = New System.Drawing.Size(192, 40)
        Me.lblCalcNote.TabIndex = 17
        Me.lblCalcNote.Text = "Length values below are also used in computing CD and PMD coefficients (see Defin" & _
            "e Trace panel)."
        '
        'btnBeginLength
        '
        Me.btnBeginLength.Location = New System.Drawing.Point(16, 240)
        Me.btnBeginLength.Name = "btnBeginLength"
        Me.btnBeginLength.Size = New System.Drawing.Size(168, 32)
        Me.btnBeginLength.TabIndex = 6
        Me.btnBeginLength.Text = "Begin &Length Measurement"
        '
        'chkAlwaysMeasureLength
        '
        Me.chkAlwaysMeasureLength.BackColor = System.Drawing.Color.Transparent
        Me.chkAlwaysMeasureLength.Location = New System.Drawing.Point(16, 288)
        Me.chkAlwaysMeasureLength.Name = "chkAlwaysMeasureLength"
        Me.chkAlwaysMeasureLength.Size = New System.Drawing.Size(160, 32)
        Me.chkAlwaysMeasureLength.TabIndex = 7
        Me.chkAlwaysMeasureLength.Text = "Measure Length before every GD measurement"
        Me.chkAlwaysMeasureLength.Visible = False
        '
        'ucLength
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkAlwaysMeasureLength, Me.btnBeginLength, Me.btnDefaults, Me.btnClose, Me.AxNumSpecified2, Me.AxNumIndexRefraction, Me.lbl2units, Me.lblSpecifyNote, Me.cmbLengthMode, Me.Label4, Me.lbl1units, Me.lblIndexRefraction, Me.AxNumSpecified1, Me.Label2, Me.Label1, Me.lblCalcNote, Me.AxNumMeasured2, Me.AxNumMeasured1})
        Me.Name = "ucLength"
        CType(Me.AxNumSpecified1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxNumIndexRefraction, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxNumSpecified2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxNumMeasured2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxNumMeasured1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents AxNumMeasured2 As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents chkAlwaysMeasureLength As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBeginLength As System.Windows.Forms.Button
    Friend WithEvents AxNumIndexRefraction As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents lblCalcNote As System.Windows.Forms.Label
    Friend WithEvents lbl1units As System.Windows.Forms.Label
    Friend WithEvents lblIndexRefraction As System.Windows.Forms.Label
    Friend WithEvents cmbLengthMode As System.Windows.Forms.ComboBox
    Friend WithEvents AxNumSpecified2 As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents lblSpecifyNote As System.Windows.Forms.Label
    Friend WithEvents lbl2units As System.Windows.Forms.Label
    Friend WithEvents AxNumSpecified1 As AxCWUIControlsLib.AxCWNumEdit
    Friend WithEvents btnDefaults As System.Windows.Forms.Button
End Class
