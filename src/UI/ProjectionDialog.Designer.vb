Namespace UI
Partial Class ProjectionDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents TabCoordSys As System.Windows.Forms.TabPage
    Friend WithEvents TabCustom As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboDatum As System.Windows.Forms.ComboBox
    Friend WithEvents ComboProjection As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboSpheroid As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LabelParameter1 As System.Windows.Forms.Label
    Friend WithEvents TextParameter1 As System.Windows.Forms.TextBox
    Friend WithEvents TextParameter2 As System.Windows.Forms.TextBox
    Friend WithEvents LabelParameter2 As System.Windows.Forms.Label
    Friend WithEvents TextParameter3 As System.Windows.Forms.TextBox
    Friend WithEvents LabelParameter3 As System.Windows.Forms.Label
    Friend WithEvents TextParameter4 As System.Windows.Forms.TextBox
    Friend WithEvents LabelParameter4 As System.Windows.Forms.Label
    Friend WithEvents TextParameter5 As System.Windows.Forms.TextBox
    Friend WithEvents LabelParameter5 As System.Windows.Forms.Label
    Friend WithEvents TextParameter6 As System.Windows.Forms.TextBox
    Friend WithEvents LabelParameter6 As System.Windows.Forms.Label
    Friend WithEvents TextParameter7 As System.Windows.Forms.TextBox
    Friend WithEvents LabelParameter7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ListCoordSys As System.Windows.Forms.ListBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabCoordSys = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ListCoordSys = New System.Windows.Forms.ListBox
        Me.TabCustom = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TextParameter7 = New System.Windows.Forms.TextBox
        Me.LabelParameter7 = New System.Windows.Forms.Label
        Me.TextParameter6 = New System.Windows.Forms.TextBox
        Me.LabelParameter6 = New System.Windows.Forms.Label
        Me.TextParameter5 = New System.Windows.Forms.TextBox
        Me.LabelParameter5 = New System.Windows.Forms.Label
        Me.TextParameter4 = New System.Windows.Forms.TextBox
        Me.LabelParameter4 = New System.Windows.Forms.Label
        Me.TextParameter3 = New System.Windows.Forms.TextBox
        Me.LabelParameter3 = New System.Windows.Forms.Label
        Me.TextParameter2 = New System.Windows.Forms.TextBox
        Me.LabelParameter2 = New System.Windows.Forms.Label
        Me.TextParameter1 = New System.Windows.Forms.TextBox
        Me.LabelParameter1 = New System.Windows.Forms.Label
        Me.ComboSpheroid = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ComboProjection = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.ComboDatum = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabCoordSys.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabCustom.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabCoordSys)
        Me.TabControl1.Controls.Add(Me.TabCustom)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(432, 312)
        Me.TabControl1.TabIndex = 0
        '
        'TabCoordSys
        '
        Me.TabCoordSys.Controls.Add(Me.GroupBox2)
        Me.TabCoordSys.Location = New System.Drawing.Point(4, 22)
        Me.TabCoordSys.Name = "TabCoordSys"
        Me.TabCoordSys.Size = New System.Drawing.Size(424, 286)
        Me.TabCoordSys.TabIndex = 0
        Me.TabCoordSys.Text = " Coordinate Systems "
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ListCoordSys)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(408, 272)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Defined Coordinate Systems"
        '
        'ListCoordSys
        '
        Me.ListCoordSys.Location = New System.Drawing.Point(16, 24)
        Me.ListCoordSys.Name = "ListCoordSys"
        Me.ListCoordSys.Size = New System.Drawing.Size(376, 238)
        Me.ListCoordSys.TabIndex = 0
        '
        'TabCustom
        '
        Me.TabCustom.Controls.Add(Me.GroupBox1)
        Me.TabCustom.Location = New System.Drawing.Point(4, 22)
        Me.TabCustom.Name = "TabCustom"
        Me.TabCustom.Size = New System.Drawing.Size(424, 286)
        Me.TabCustom.TabIndex = 1
        Me.TabCustom.Text = " Custom Projection "
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextParameter7)
        Me.GroupBox1.Controls.Add(Me.LabelParameter7)
        Me.GroupBox1.Controls.Add(Me.TextParameter6)
        Me.GroupBox1.Controls.Add(Me.LabelParameter6)
        Me.GroupBox1.Controls.Add(Me.TextParameter5)
        Me.GroupBox1.Controls.Add(Me.LabelParameter5)
        Me.GroupBox1.Controls.Add(Me.TextParameter4)
        Me.GroupBox1.Controls.Add(Me.LabelParameter4)
        Me.GroupBox1.Controls.Add(Me.TextParameter3)
        Me.GroupBox1.Controls.Add(Me.LabelParameter3)
        Me.GroupBox1.Controls.Add(Me.TextParameter2)
        Me.GroupBox1.Controls.Add(Me.LabelParameter2)
        Me.GroupBox1.Controls.Add(Me.TextParameter1)
        Me.GroupBox1.Controls.Add(Me.LabelParameter1)
        Me.GroupBox1.Controls.Add(Me.ComboSpheroid)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.ComboProjection)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.ComboDatum)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(408, 272)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Define Custom Coordinate System"
        '
        'TextParameter7
        '
        Me.TextParameter7.Location = New System.Drawing.Point(264, 240)
        Me.TextParameter7.Name = "TextParameter7"
        Me.TextParameter7.Size = New System.Drawing.Size(128, 20)
        Me.TextParameter7.TabIndex = 19
        Me.TextParameter7.Text = ""
        '
        'LabelParameter7
        '
        Me.LabelParameter7.Location = New System.Drawing.Point(8, 240)
        Me.LabelParameter7.Name = "LabelParameter7"
        Me.LabelParameter7.Size = New System.Drawing.Size(240, 23)
        Me.LabelParameter7.TabIndex = 18
        Me.LabelParameter7.Text = "Parameter:"
        Me.LabelParameter7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextParameter6
        '
        Me.TextParameter6.Location = New System.Drawing.Point(264, 216)
        Me.TextParameter6.Name = "TextParameter6"
        Me.TextParameter6.Size = New System.Drawing.Size(128, 20)
        Me.TextParameter6.TabIndex = 17
        Me.TextParameter6.Text = ""
        '
        'LabelParameter6
        '
        Me.LabelParameter6.Location = New System.Drawing.Point(8, 216)
        Me.LabelParameter6.Name = "LabelParameter6"
        Me.LabelParameter6.Size = New System.Drawing.Size(240, 23)
        Me.LabelParameter6.TabIndex = 16
        Me.LabelParameter6.Text = "Parameter:"
        Me.LabelParameter6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextParameter5
        '
        Me.TextParameter5.Location = New System.Drawing.Point(264, 192)
        Me.TextParameter5.Name = "TextParameter5"
        Me.TextParameter5.Size = New System.Drawing.Size(128, 20)
        Me.TextParameter5.TabIndex = 15
        Me.TextParameter5.Text = ""
        '
        'LabelParameter5
        '
        Me.LabelParameter5.Location = New System.Drawing.Point(8, 192)
        Me.LabelParameter5.Name = "LabelParameter5"
        Me.LabelParameter5.Size = New System.Drawing.Size(240, 23)
        Me.LabelParameter5.TabIndex = 14
        Me.LabelParameter5.Text = "Parameter:"
        Me.LabelParameter5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextParameter4
        '
        Me.TextParameter4.Location = New System.Drawing.Point(264, 168)
        Me.TextParameter4.Name = "TextParameter4"
        Me.TextParameter4.Size = New System.Drawing.Size(128, 20)
        Me.TextParameter4.TabIndex = 13
        Me.TextParameter4.Text = ""
        '
        'LabelParameter4
        '
        Me.LabelParameter4.Location = New System.Drawing.Point(8, 168)
        Me.LabelParameter4.Name = "LabelParameter4"
        Me.LabelParameter4.Size = New System.Drawing.Size(240, 23)
        Me.LabelParameter4.TabIndex = 12
        Me.LabelParameter4.Text = "Parameter:"
        Me.LabelParameter4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextParameter3
        '
        Me.TextParameter3.Location = New System.Drawing.Point(264, 144)
        Me.TextParameter3.Name = "TextParameter3"
        Me.TextParameter3.Size = New System.Drawing.Size(128, 20)
        Me.TextParameter3.TabIndex = 11
        Me.TextParameter3.Text = ""
        '
        'LabelParameter3
        '
        Me.LabelParameter3.Location = New System.Drawing.Point(8, 144)
        Me.LabelParameter3.Name = "LabelParameter3"
        Me.LabelParameter3.Size = New System.Drawing.Size(240, 23)
        Me.LabelParameter3.TabIndex = 10
        Me.LabelParameter3.Text = "Parameter:"
        Me.LabelParameter3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextParameter2
        '
        Me.TextParameter2.Location = New System.Drawing.Point(264, 120)
        Me.TextParameter2.Name = "TextParameter2"
        Me.TextParameter2.Size = New System.Drawing.Size(128, 20)
        Me.TextParameter2.TabIndex = 9
        Me.TextParameter2.Text = ""
        '
        'LabelParameter2
        '
        Me.LabelParameter2.Location = New System.Drawing.Point(8, 120)
        Me.LabelParameter2.Name = "LabelParameter2"
        Me.LabelParameter2.Size = New System.Drawing.Size(240, 23)
        Me.LabelParameter2.TabIndex = 8
        Me.LabelParameter2.Text = "Parameter:"
        Me.LabelParameter2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextParameter1
        '
        Me.TextParameter1.Location = New System.Drawing.Point(264, 96)
        Me.TextParameter1.Name = "TextParameter1"
        Me.TextParameter1.Size = New System.Drawing.Size(128, 20)
        Me.TextParameter1.TabIndex = 7
        Me.TextParameter1.Text = ""
        '
        'LabelParameter1
        '
        Me.LabelParameter1.Location = New System.Drawing.Point(8, 96)
        Me.LabelParameter1.Name = "LabelParameter1"
        Me.LabelParameter1.Size = New System.Drawing.Size(240, 23)
        Me.LabelParameter1.TabIndex = 6
        Me.LabelParameter1.Text = "Parameter:"
        Me.LabelParameter1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboSpheroid
        '
        Me.ComboSpheroid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSpheroid.Location = New System.Drawing.Point(136, 72)
        Me.ComboSpheroid.Name = "ComboSpheroid"
        Me.ComboSpheroid.Size = New System.Drawing.Size(256, 21)
        Me.ComboSpheroid.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(128, 23)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Spheroid:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboProjection
        '
        Me.ComboProjection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboProjection.Location = New System.Drawing.Point(136, 48)
        Me.ComboProjection.Name = "ComboProjection"
        Me.ComboProjection.Size = New System.Drawing.Size(256, 21)
        Me.ComboProjection.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 23)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Projection Type::"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboDatum
        '
        Me.ComboDatum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDatum.Location = New System.Drawing.Point(136, 24)
        Me.ComboDatum.Name = "ComboDatum"
        Me.ComboDatum.Size = New System.Drawing.Size(256, 21)
        Me.ComboDatum.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Geodetic Datum:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(360, 328)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.TabIndex = 6
        Me.ButtonCancel.Text = "Cancel"
        '
        'ButtonOK
        '
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOK.Location = New System.Drawing.Point(272, 328)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.TabIndex = 5
        Me.ButtonOK.Text = "OK"
        '
        'ButtonSave
        '
        Me.ButtonSave.Enabled = False
        Me.ButtonSave.Location = New System.Drawing.Point(16, 328)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.TabIndex = 7
        Me.ButtonSave.Text = "&Save as..."
        '
        'ProjectionDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(450, 360)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "ProjectionDialog"
        Me.ShowInTaskbar = False
        Me.Text = "Projection Settings"
        Me.TabControl1.ResumeLayout(False)
        Me.TabCoordSys.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabCustom.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
