Namespace UI
<Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1001")> Partial Class ThematicRangeOptions
#Region " Windows Form Designer generated code "
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <Global.System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboFormat As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboThematic As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextLastSize As System.Windows.Forms.TextBox
    Friend WithEvents TextFirstSize As System.Windows.Forms.TextBox
    Friend WithEvents CheckSeriesInLegend As System.Windows.Forms.CheckBox
    <Global.System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CheckSeriesInLegend = New System.Windows.Forms.CheckBox
        Me.ComboFormat = New System.Windows.Forms.ComboBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TextLastSize = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextFirstSize = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ComboThematic = New System.Windows.Forms.ComboBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckSeriesInLegend)
        Me.GroupBox1.Controls.Add(Me.ComboFormat)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(416, 88)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Label format"
        '
        'CheckSeriesInLegend
        '
        Me.CheckSeriesInLegend.Location = New System.Drawing.Point(24, 56)
        Me.CheckSeriesInLegend.Name = "CheckSeriesInLegend"
        Me.CheckSeriesInLegend.Size = New System.Drawing.Size(248, 24)
        Me.CheckSeriesInLegend.TabIndex = 1
        Me.CheckSeriesInLegend.Text = "Show parameter name in legend"
        '
        'ComboFormat
        '
        Me.ComboFormat.Items.AddRange(New Object() {"General", "0", "0.0", "0.00", "0.000", "0.0000", "0.00000", "0.0000000", "0.000000000", "0.0000E+000", "#,###,##0", "#,###,##0.0"})
        Me.ComboFormat.Location = New System.Drawing.Point(24, 24)
        Me.ComboFormat.Name = "ComboFormat"
        Me.ComboFormat.Size = New System.Drawing.Size(200, 21)
        Me.ComboFormat.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextLastSize)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.TextFirstSize)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.ComboThematic)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 104)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(416, 120)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Thematic symbols (lines /  points)"
        '
        'TextLastSize
        '
        Me.TextLastSize.Location = New System.Drawing.Point(136, 80)
        Me.TextLastSize.Name = "TextLastSize"
        Me.TextLastSize.Size = New System.Drawing.Size(88, 20)
        Me.TextLastSize.TabIndex = 4
        Me.TextLastSize.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(136, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Last range size [px]"
        '
        'TextFirstSize
        '
        Me.TextFirstSize.Location = New System.Drawing.Point(24, 80)
        Me.TextFirstSize.Name = "TextFirstSize"
        Me.TextFirstSize.Size = New System.Drawing.Size(88, 20)
        Me.TextFirstSize.TabIndex = 2
        Me.TextFirstSize.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "First range size [px]"
        '
        'ComboThematic
        '
        Me.ComboThematic.Items.AddRange(New Object() {"By Color", "By Color and Size", "By Size only"})
        Me.ComboThematic.Location = New System.Drawing.Point(24, 32)
        Me.ComboThematic.Name = "ComboThematic"
        Me.ComboThematic.Size = New System.Drawing.Size(200, 21)
        Me.ComboThematic.TabIndex = 0
        '
        'ThematicRangeOptions
        '
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "ThematicRangeOptions"
        Me.Size = New System.Drawing.Size(432, 236)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
End Namespace
