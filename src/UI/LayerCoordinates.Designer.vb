Namespace UI

Partial Class LayerCoordinates
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private WithEvents TextFile As System.Windows.Forms.TextBox
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents TextXmin As System.Windows.Forms.TextBox
    Private WithEvents TextXMax As System.Windows.Forms.TextBox
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents TextYMin As System.Windows.Forms.TextBox
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents TextYMax As System.Windows.Forms.TextBox
    Private WithEvents Label4 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextFile = New System.Windows.Forms.TextBox
        Me.TextXmin = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextXMax = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextYMin = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextYMax = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'TextFile
        '
        Me.TextFile.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TextFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextFile.Location = New System.Drawing.Point(24, 32)
        Me.TextFile.Name = "TextFile"
        Me.TextFile.ReadOnly = True
        Me.TextFile.Size = New System.Drawing.Size(384, 20)
        Me.TextFile.TabIndex = 26
        Me.TextFile.Text = "Type file: filename & path"
        '
        'TextXmin
        '
        Me.TextXmin.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TextXmin.Location = New System.Drawing.Point(144, 80)
        Me.TextXmin.Name = "TextXmin"
        Me.TextXmin.ReadOnly = True
        Me.TextXmin.Size = New System.Drawing.Size(160, 20)
        Me.TextXmin.TabIndex = 27
        Me.TextXmin.Text = ""
        '
        'Label1
        '
        Me.Label1.Enabled = False
        Me.Label1.Location = New System.Drawing.Point(72, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 16)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Left:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TextXMax
        '
        Me.TextXMax.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TextXMax.Location = New System.Drawing.Point(144, 112)
        Me.TextXMax.Name = "TextXMax"
        Me.TextXMax.ReadOnly = True
        Me.TextXMax.Size = New System.Drawing.Size(160, 20)
        Me.TextXMax.TabIndex = 29
        Me.TextXMax.Text = ""
        '
        'Label2
        '
        Me.Label2.Enabled = False
        Me.Label2.Location = New System.Drawing.Point(72, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 16)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "Right:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TextYMin
        '
        Me.TextYMin.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TextYMin.Location = New System.Drawing.Point(144, 144)
        Me.TextYMin.Name = "TextYMin"
        Me.TextYMin.ReadOnly = True
        Me.TextYMin.Size = New System.Drawing.Size(160, 20)
        Me.TextYMin.TabIndex = 31
        Me.TextYMin.Text = ""
        '
        'Label3
        '
        Me.Label3.Enabled = False
        Me.Label3.Location = New System.Drawing.Point(72, 144)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 16)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Bottom:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TextYMax
        '
        Me.TextYMax.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TextYMax.Location = New System.Drawing.Point(144, 176)
        Me.TextYMax.Name = "TextYMax"
        Me.TextYMax.ReadOnly = True
        Me.TextYMax.Size = New System.Drawing.Size(160, 20)
        Me.TextYMax.TabIndex = 33
        Me.TextYMax.Text = ""
        '
        'Label4
        '
        Me.Label4.Enabled = False
        Me.Label4.Location = New System.Drawing.Point(72, 176)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(66, 16)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "Top:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'LayerCoordinates
        '
        Me.Controls.Add(Me.TextYMax)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextYMin)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextXMax)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextXmin)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextFile)
        Me.Name = "LayerCoordinates"
        Me.Size = New System.Drawing.Size(432, 296)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
