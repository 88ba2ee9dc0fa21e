Namespace UI

    Partial Public NotInheritable Class LayerStyle
        Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

        Friend WithEvents CheckVisible As System.Windows.Forms.CheckBox
        Private WithEvents GroupBox1 As System.Windows.Forms.GroupBox
        Private WithEvents GroupBox2 As System.Windows.Forms.GroupBox
        Private WithEvents GroupBox3 As System.Windows.Forms.GroupBox
        Private WithEvents GroupBox4 As System.Windows.Forms.GroupBox
        Private WithEvents Label8 As System.Windows.Forms.Label
        Private WithEvents Label7 As System.Windows.Forms.Label
        Private WithEvents Label5 As System.Windows.Forms.Label
        Private WithEvents Label4 As System.Windows.Forms.Label
        Private WithEvents Label3 As System.Windows.Forms.Label
        Private WithEvents Label2 As System.Windows.Forms.Label
        Private WithEvents Label1 As System.Windows.Forms.Label
        Private WithEvents ButtonSymbol As System.Windows.Forms.Button
        Private WithEvents TextFile As System.Windows.Forms.TextBox
        Private WithEvents ToolTips As System.Windows.Forms.ToolTip
        Friend WithEvents CheckInLegend As System.Windows.Forms.CheckBox
        Friend WithEvents CheckSelectable As System.Windows.Forms.CheckBox
        Friend WithEvents TextScaleMax As System.Windows.Forms.TextBox
        Friend WithEvents TextScaleMin As System.Windows.Forms.TextBox
        Friend WithEvents TextName As System.Windows.Forms.TextBox
        Friend WithEvents ComboSymbolSize As System.Windows.Forms.ComboBox
        Friend WithEvents ComboSymbol As System.Windows.Forms.ComboBox
        Friend WithEvents ComboFill As System.Windows.Forms.ComboBox
        Friend WithEvents ColorFill As System.Windows.Forms.Panel
        Friend WithEvents ComboLineSize As System.Windows.Forms.ComboBox
        Friend WithEvents ComboLine As System.Windows.Forms.ComboBox
        Friend WithEvents ColorLine As System.Windows.Forms.Panel
        Private components As System.ComponentModel.IContainer

        ''' <summary>
        ''' The used dispose routine.
        ''' </summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)

            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)

        End Sub

        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container
            Me.GroupBox1 = New System.Windows.Forms.GroupBox
            Me.TextFile = New System.Windows.Forms.TextBox
            Me.TextName = New System.Windows.Forms.TextBox
            Me.TextScaleMin = New System.Windows.Forms.TextBox
            Me.TextScaleMax = New System.Windows.Forms.TextBox
            Me.CheckVisible = New System.Windows.Forms.CheckBox
            Me.CheckSelectable = New System.Windows.Forms.CheckBox
            Me.CheckInLegend = New System.Windows.Forms.CheckBox
            Me.Label3 = New System.Windows.Forms.Label
            Me.Label2 = New System.Windows.Forms.Label
            Me.Label1 = New System.Windows.Forms.Label
            Me.GroupBox4 = New System.Windows.Forms.GroupBox
            Me.ComboSymbol = New System.Windows.Forms.ComboBox
            Me.ButtonSymbol = New System.Windows.Forms.Button
            Me.ComboSymbolSize = New System.Windows.Forms.ComboBox
            Me.Label8 = New System.Windows.Forms.Label
            Me.GroupBox3 = New System.Windows.Forms.GroupBox
            Me.ComboFill = New System.Windows.Forms.ComboBox
            Me.ColorFill = New System.Windows.Forms.Panel
            Me.Label7 = New System.Windows.Forms.Label
            Me.GroupBox2 = New System.Windows.Forms.GroupBox
            Me.ComboLine = New System.Windows.Forms.ComboBox
            Me.ColorLine = New System.Windows.Forms.Panel
            Me.ComboLineSize = New System.Windows.Forms.ComboBox
            Me.Label4 = New System.Windows.Forms.Label
            Me.Label5 = New System.Windows.Forms.Label
            Me.ToolTips = New System.Windows.Forms.ToolTip(Me.components)
            Me.GroupBox1.SuspendLayout()
            Me.GroupBox4.SuspendLayout()
            Me.GroupBox3.SuspendLayout()
            Me.GroupBox2.SuspendLayout()
            Me.SuspendLayout()
            '
            'GroupBox1
            '
            Me.GroupBox1.Controls.Add(Me.TextFile)
            Me.GroupBox1.Controls.Add(Me.TextName)
            Me.GroupBox1.Controls.Add(Me.TextScaleMin)
            Me.GroupBox1.Controls.Add(Me.TextScaleMax)
            Me.GroupBox1.Controls.Add(Me.CheckVisible)
            Me.GroupBox1.Controls.Add(Me.CheckSelectable)
            Me.GroupBox1.Controls.Add(Me.CheckInLegend)
            Me.GroupBox1.Controls.Add(Me.Label3)
            Me.GroupBox1.Controls.Add(Me.Label2)
            Me.GroupBox1.Controls.Add(Me.Label1)
            Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
            Me.GroupBox1.Name = "GroupBox1"
            Me.GroupBox1.Size = New System.Drawing.Size(416, 160)
            Me.GroupBox1.TabIndex = 17
            Me.GroupBox1.TabStop = False
            Me.GroupBox1.Text = "General"
            '
            'TextFile
            '
            Me.TextFile.BackColor = System.Drawing.SystemColors.ControlLight
            Me.TextFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.TextFile.Location = New System.Drawing.Point(16, 24)
            Me.TextFile.Name = "TextFile"
            Me.TextFile.ReadOnly = True
            Me.TextFile.Size = New System.Drawing.Size(384, 20)
            Me.TextFile.TabIndex = 25
            Me.TextFile.Text = "Type file: filename & path"
            '
            'TextName
            '
            Me.TextName.Location = New System.Drawing.Point(16, 72)
            Me.TextName.Name = "TextName"
            Me.TextName.Size = New System.Drawing.Size(208, 20)
            Me.TextName.TabIndex = 16
            Me.TextName.Text = ""
            '
            'TextScaleMin
            '
            Me.TextScaleMin.Location = New System.Drawing.Point(16, 120)
            Me.TextScaleMin.Name = "TextScaleMin"
            Me.TextScaleMin.Size = New System.Drawing.Size(96, 20)
            Me.TextScaleMin.TabIndex = 19
            Me.TextScaleMin.Text = ""
            '
            'TextScaleMax
            '
            Me.TextScaleMax.Location = New System.Drawing.Point(128, 120)
            Me.TextScaleMax.Name = "TextScaleMax"
            Me.TextScaleMax.Size = New System.Drawing.Size(96, 20)
            Me.TextScaleMax.TabIndex = 21
            Me.TextScaleMax.Text = ""
            '
            'CheckVisible
            '
            Me.CheckVisible.Location = New System.Drawing.Point(256, 72)
            Me.CheckVisible.Name = "CheckVisible"
            Me.CheckVisible.Size = New System.Drawing.Size(150, 17)
            Me.CheckVisible.TabIndex = 24
            Me.CheckVisible.Text = "Visible"
            '
            'CheckSelectable
            '
            Me.CheckSelectable.Location = New System.Drawing.Point(256, 96)
            Me.CheckSelectable.Name = "CheckSelectable"
            Me.CheckSelectable.Size = New System.Drawing.Size(150, 17)
            Me.CheckSelectable.TabIndex = 22
            Me.CheckSelectable.Text = "Selectable"
            '
            'CheckInLegend
            '
            Me.CheckInLegend.Location = New System.Drawing.Point(256, 120)
            Me.CheckInLegend.Name = "CheckInLegend"
            Me.CheckInLegend.Size = New System.Drawing.Size(150, 17)
            Me.CheckInLegend.TabIndex = 23
            Me.CheckInLegend.Text = "Show in Legend"
            '
            'Label3
            '
            Me.Label3.AutoSize = True
            Me.Label3.Location = New System.Drawing.Point(128, 104)
            Me.Label3.Name = "Label3"
            Me.Label3.Size = New System.Drawing.Size(85, 16)
            Me.Label3.TabIndex = 20
            Me.Label3.Text = "Maximum Scale"
            '
            'Label2
            '
            Me.Label2.AutoSize = True
            Me.Label2.Location = New System.Drawing.Point(16, 104)
            Me.Label2.Name = "Label2"
            Me.Label2.Size = New System.Drawing.Size(82, 16)
            Me.Label2.TabIndex = 18
            Me.Label2.Text = "Minimum Scale"
            '
            'Label1
            '
            Me.Label1.AutoSize = True
            Me.Label1.Location = New System.Drawing.Point(16, 56)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(66, 16)
            Me.Label1.TabIndex = 17
            Me.Label1.Text = "Layer Name"
            '
            'GroupBox4
            '
            Me.GroupBox4.Controls.Add(Me.ComboSymbol)
            Me.GroupBox4.Controls.Add(Me.ButtonSymbol)
            Me.GroupBox4.Controls.Add(Me.ComboSymbolSize)
            Me.GroupBox4.Controls.Add(Me.Label8)
            Me.GroupBox4.Location = New System.Drawing.Point(288, 176)
            Me.GroupBox4.Name = "GroupBox4"
            Me.GroupBox4.Size = New System.Drawing.Size(136, 112)
            Me.GroupBox4.TabIndex = 31
            Me.GroupBox4.TabStop = False
            Me.GroupBox4.Text = "Point Style"
            '
            'ComboSymbol
            '
            Me.ComboSymbol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.ComboSymbol.Items.AddRange(New Object() {"Square", "Circle", "Triangle", "Star", "Truetype...", "Image...", "None"})
            Me.ComboSymbol.Location = New System.Drawing.Point(16, 23)
            Me.ComboSymbol.Name = "ComboSymbol"
            Me.ComboSymbol.Size = New System.Drawing.Size(104, 21)
            Me.ComboSymbol.TabIndex = 21
            '
            'ButtonSymbol
            '
            Me.ButtonSymbol.Location = New System.Drawing.Point(17, 71)
            Me.ButtonSymbol.Name = "ButtonSymbol"
            Me.ButtonSymbol.Size = New System.Drawing.Size(26, 23)
            Me.ButtonSymbol.TabIndex = 26
            Me.ButtonSymbol.Text = "..."
            '
            'ComboSymbolSize
            '
            Me.ComboSymbolSize.Items.AddRange(New Object() {"0", "2 px", "3 px", "4 px", "5 px", "6 px", "7 px", "8 px", "9 px", "10 px", "12 px", "14 px", "16 px", "18 px", "20 px", "24 px", "28 px", "32 px", "36 px", "40 px"})
            Me.ComboSymbolSize.Location = New System.Drawing.Point(64, 71)
            Me.ComboSymbolSize.Name = "ComboSymbolSize"
            Me.ComboSymbolSize.Size = New System.Drawing.Size(56, 21)
            Me.ComboSymbolSize.TabIndex = 24
            '
            'Label8
            '
            Me.Label8.AutoSize = True
            Me.Label8.Location = New System.Drawing.Point(72, 55)
            Me.Label8.Name = "Label8"
            Me.Label8.Size = New System.Drawing.Size(29, 16)
            Me.Label8.TabIndex = 25
            Me.Label8.Text = "Size:"
            Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'GroupBox3
            '
            Me.GroupBox3.Controls.Add(Me.ComboFill)
            Me.GroupBox3.Controls.Add(Me.ColorFill)
            Me.GroupBox3.Controls.Add(Me.Label7)
            Me.GroupBox3.Location = New System.Drawing.Point(144, 176)
            Me.GroupBox3.Name = "GroupBox3"
            Me.GroupBox3.Size = New System.Drawing.Size(136, 112)
            Me.GroupBox3.TabIndex = 30
            Me.GroupBox3.TabStop = False
            Me.GroupBox3.Text = "Fill Style"
            '
            'ComboFill
            '
            Me.ComboFill.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.ComboFill.Items.AddRange(New Object() {"Solid", "Transparant", "Horizontal", "Vertical", "Diagonal up", "Diagonal down", "Cross", "Diagonal cross"})
            Me.ComboFill.Location = New System.Drawing.Point(16, 23)
            Me.ComboFill.Name = "ComboFill"
            Me.ComboFill.Size = New System.Drawing.Size(96, 21)
            Me.ComboFill.TabIndex = 21
            '
            'ColorFill
            '
            Me.ColorFill.BackColor = System.Drawing.SystemColors.Window
            Me.ColorFill.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.ColorFill.Location = New System.Drawing.Point(16, 72)
            Me.ColorFill.Name = "ColorFill"
            Me.ColorFill.Size = New System.Drawing.Size(40, 21)
            Me.ColorFill.TabIndex = 19
            '
            'Label7
            '
            Me.Label7.AutoSize = True
            Me.Label7.Location = New System.Drawing.Point(16, 56)
            Me.Label7.Name = "Label7"
            Me.Label7.Size = New System.Drawing.Size(34, 16)
            Me.Label7.TabIndex = 20
            Me.Label7.Text = "Color:"
            Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'GroupBox2
            '
            Me.GroupBox2.Controls.Add(Me.ComboLine)
            Me.GroupBox2.Controls.Add(Me.ColorLine)
            Me.GroupBox2.Controls.Add(Me.ComboLineSize)
            Me.GroupBox2.Controls.Add(Me.Label4)
            Me.GroupBox2.Controls.Add(Me.Label5)
            Me.GroupBox2.Location = New System.Drawing.Point(8, 176)
            Me.GroupBox2.Name = "GroupBox2"
            Me.GroupBox2.Size = New System.Drawing.Size(128, 112)
            Me.GroupBox2.TabIndex = 29
            Me.GroupBox2.TabStop = False
            Me.GroupBox2.Text = "Line Style"
            '
            'ComboLine
            '
            Me.ComboLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.ComboLine.Items.AddRange(New Object() {"Solid", "Dash", "Dot", "Dash-Dot", "Dash-Dot-Dot", "Invisible"})
            Me.ComboLine.Location = New System.Drawing.Point(16, 23)
            Me.ComboLine.Name = "ComboLine"
            Me.ComboLine.Size = New System.Drawing.Size(96, 21)
            Me.ComboLine.TabIndex = 21
            '
            'ColorLine
            '
            Me.ColorLine.BackColor = System.Drawing.SystemColors.Window
            Me.ColorLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.ColorLine.Location = New System.Drawing.Point(16, 72)
            Me.ColorLine.Name = "ColorLine"
            Me.ColorLine.Size = New System.Drawing.Size(40, 21)
            Me.ColorLine.TabIndex = 19
            '
            'ComboLineSize
            '
            Me.ComboLineSize.Items.AddRange(New Object() {"1 px", "2 px", "3 px", "4 px", "5 px"})
            Me.ComboLineSize.Location = New System.Drawing.Point(56, 72)
            Me.ComboLineSize.Name = "ComboLineSize"
            Me.ComboLineSize.Size = New System.Drawing.Size(56, 21)
            Me.ComboLineSize.TabIndex = 22
            '
            'Label4
            '
            Me.Label4.AutoSize = True
            Me.Label4.Location = New System.Drawing.Point(16, 56)
            Me.Label4.Name = "Label4"
            Me.Label4.Size = New System.Drawing.Size(34, 16)
            Me.Label4.TabIndex = 20
            Me.Label4.Text = "Color:"
            Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'Label5
            '
            Me.Label5.AutoSize = True
            Me.Label5.Location = New System.Drawing.Point(64, 56)
            Me.Label5.Name = "Label5"
            Me.Label5.Size = New System.Drawing.Size(29, 16)
            Me.Label5.TabIndex = 23
            Me.Label5.Text = "Size:"
            Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'LayerStyle
            '
            Me.Controls.Add(Me.GroupBox4)
            Me.Controls.Add(Me.GroupBox3)
            Me.Controls.Add(Me.GroupBox2)
            Me.Controls.Add(Me.GroupBox1)
            Me.Name = "LayerStyle"
            Me.Size = New System.Drawing.Size(432, 296)
            Me.GroupBox1.ResumeLayout(False)
            Me.GroupBox4.ResumeLayout(False)
            Me.GroupBox3.ResumeLayout(False)
            Me.GroupBox2.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub

#End Region

    End Class

End Namespace
