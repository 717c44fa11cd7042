#Region " Compiler Options "
Option Explicit On
Option Strict On

#End Region

Partial Public Class frmNewFolder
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
    Friend WithEvents UcNewFolder1 As Agilent.RALVITRA.Ag86038x.UserInterface.ucNewFolder
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.UcNewFolder1 = New Agilent.RALVITRA.Ag86038x.UserInterface.ucNewFolder
        Me.SuspendLayout()
        '
        'UcNewFolder1
        '
        Me.UcNewFolder1.CurrentControl = Nothing
        Me.UcNewFolder1.Location = New System.Drawing.Point(0, -32)
        Me.UcNewFolder1.Name = "UcNewFolder1"
        Me.UcNewFolder1.Size = New System.Drawing.Size(220, 124)
        Me.UcNewFolder1.TabIndex = 0
        Me.UcNewFolder1.Title = "New Folder"
        '
        'frmNewFolder
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(218, 87)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.UcNewFolder1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewFolder"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Folder"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
