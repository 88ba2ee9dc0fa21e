Namespace UI
Partial Class ThematicAdvancedDialog
    Inherits System.Windows.Forms.Form

    'UserForm overrides dispose to clean up the component list.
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

    Friend WithEvents TabPages As System.Windows.Forms.TabControl
    Friend WithEvents TabData As System.Windows.Forms.TabPage
    Friend WithEvents TabShading As System.Windows.Forms.TabPage
    Friend WithEvents TabIsolines As System.Windows.Forms.TabPage
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ThematicShading As Draberio.MapControl.UI.ThematicShading
    Friend WithEvents ThematicIsolines As Draberio.MapControl.UI.ThematicIsolines
    Friend WithEvents TabRangeFormat As System.Windows.Forms.TabPage
    Friend WithEvents ThematicDataOptions As Draberio.MapControl.UI.ThematicDataOptions
    Friend WithEvents ThematicRangeFormat As Draberio.MapControl.UI.ThematicRangeOptions

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabPages = New System.Windows.Forms.TabControl()
        Me.TabData = New System.Windows.Forms.TabPage()
        Me.ThematicDataOptions = New Draberio.MapControl.UI.ThematicDataOptions()
        Me.TabRangeFormat = New System.Windows.Forms.TabPage()
        Me.ThematicRangeFormat = New Draberio.MapControl.UI.ThematicRangeOptions()
        Me.TabShading = New System.Windows.Forms.TabPage()
        Me.ThematicShading = New Draberio.MapControl.UI.ThematicShading()
        Me.TabIsolines = New System.Windows.Forms.TabPage()
        Me.ThematicIsolines = New Draberio.MapControl.UI.ThematicIsolines()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.TabPages.SuspendLayout()
        Me.TabData.SuspendLayout()
        Me.TabRangeFormat.SuspendLayout()
        Me.TabShading.SuspendLayout()
        Me.TabIsolines.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabPages
        '
        Me.TabPages.Controls.Add(Me.TabData)
        Me.TabPages.Controls.Add(Me.TabRangeFormat)
        Me.TabPages.Controls.Add(Me.TabShading)
        Me.TabPages.Controls.Add(Me.TabIsolines)
        Me.TabPages.Location = New System.Drawing.Point(8, 8)
        Me.TabPages.Name = "TabPages"
        Me.TabPages.SelectedIndex = 0
        Me.TabPages.Size = New System.Drawing.Size(440, 256)
        Me.TabPages.TabIndex = 0
        '
        'TabData
        '
        Me.TabData.Controls.Add(Me.ThematicDataOptions)
        Me.TabData.Location = New System.Drawing.Point(4, 22)
        Me.TabData.Name = "TabData"
        Me.TabData.Size = New System.Drawing.Size(432, 230)
        Me.TabData.TabIndex = 0
        Me.TabData.Text = "Data Options"
        '
        'ThematicDataOptions
        '
        Me.ThematicDataOptions.Location = New System.Drawing.Point(0, 0)
        Me.ThematicDataOptions.MapLayer = Nothing
        Me.ThematicDataOptions.Name = "ThematicDataOptions"
        Me.ThematicDataOptions.Size = New System.Drawing.Size(432, 240)
        Me.ThematicDataOptions.TabIndex = 0
        '
        'TabRangeFormat
        '
        Me.TabRangeFormat.Controls.Add(Me.ThematicRangeFormat)
        Me.TabRangeFormat.Location = New System.Drawing.Point(4, 22)
        Me.TabRangeFormat.Name = "TabRangeFormat"
        Me.TabRangeFormat.Size = New System.Drawing.Size(432, 230)
        Me.TabRangeFormat.TabIndex = 3
        Me.TabRangeFormat.Text = "Range Format"
        '
        'ThematicRangeFormat
        '
        Me.ThematicRangeFormat.Location = New System.Drawing.Point(0, 0)
        Me.ThematicRangeFormat.MapLayer = Nothing
        Me.ThematicRangeFormat.Name = "ThematicRangeFormat"
        Me.ThematicRangeFormat.Size = New System.Drawing.Size(432, 240)
        Me.ThematicRangeFormat.TabIndex = 0
        '
        'TabShading
        '
        Me.TabShading.Controls.Add(Me.ThematicShading)
        Me.TabShading.Location = New System.Drawing.Point(4, 22)
        Me.TabShading.Name = "TabShading"
        Me.TabShading.Size = New System.Drawing.Size(432, 230)
        Me.TabShading.TabIndex = 1
        Me.TabShading.Text = "Shading"
        '
        'ThematicShading
        '
        Me.ThematicShading.Location = New System.Drawing.Point(0, 0)
        Me.ThematicShading.MapLayer = Nothing
        Me.ThematicShading.Name = "ThematicShading"
        Me.ThematicShading.Size = New System.Drawing.Size(432, 240)
        Me.ThematicShading.TabIndex = 0
        '
        'TabIsolines
        '
        Me.TabIsolines.Controls.Add(Me.ThematicIsolines)
        Me.TabIsolines.Location = New System.Drawing.Point(4, 22)
        Me.TabIsolines.Name = "TabIsolines"
        Me.TabIsolines.Size = New System.Drawing.Size(432, 230)
        Me.TabIsolines.TabIndex = 2
        Me.TabIsolines.Text = "Isolines"
        '
        'ThematicIsolines
        '
        Me.ThematicIsolines.Location = New System.Drawing.Point(0, 0)
        Me.ThematicIsolines.MapLayer = Nothing
        Me.ThematicIsolines.Name = "ThematicIsolines"
        Me.ThematicIsolines.Size = New System.Drawing.Size(432, 240)
        Me.ThematicIsolines.TabIndex = 0
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(368, 272)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.TabIndex = 4
        Me.ButtonCancel.Text = "Cancel"
        '
        'ButtonOK
        '
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOK.Location = New System.Drawing.Point(288, 272)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.TabIndex = 3
        Me.ButtonOK.Text = "OK"
        '
        'ThematicAdvancedDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(458, 304)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.TabPages)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ThematicAdvancedDialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Thematic Data - Advanced settings"
        Me.TabPages.ResumeLayout(False)
        Me.TabData.ResumeLayout(False)
        Me.TabRangeFormat.ResumeLayout(False)
        Me.TabShading.ResumeLayout(False)
        Me.TabIsolines.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
