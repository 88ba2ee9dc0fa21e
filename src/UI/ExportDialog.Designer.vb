Namespace UI
Partial Public NotInheritable Class ExportDialog
    Inherits System.Windows.Forms.Form

    'Dieses Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ButtonFile As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ComboBoxFormat As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxSize As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxWidth As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxHeight As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFile As System.Windows.Forms.TextBox

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBoxFormat = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBoxSize = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBoxWidth = New System.Windows.Forms.TextBox()
        Me.TextBoxHeight = New System.Windows.Forms.TextBox()
        Me.TextBoxFile = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ButtonFile = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(216, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select Image format:"
        '
        'ComboBoxFormat
        '
        Me.ComboBoxFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFormat.Items.AddRange(New Object() {"BMP  (Windows Bitmap)", "GIF   (Compuserve Graphics Interchange)", "PNG  (Portable Network Graphics)", "JPG   (Joint Photographic Experts Group)", "TIF   (Tagged Image File Format)"})
        Me.ComboBoxFormat.Location = New System.Drawing.Point(16, 32)
        Me.ComboBoxFormat.Name = "ComboBoxFormat"
        Me.ComboBoxFormat.Size = New System.Drawing.Size(216, 21)
        Me.ComboBoxFormat.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Size (%)"
        '
        'ComboBoxSize
        '
        Me.ComboBoxSize.Items.AddRange(New Object() {"100", "150", "200", "300", "400"})
        Me.ComboBoxSize.Location = New System.Drawing.Point(16, 88)
        Me.ComboBoxSize.Name = "ComboBoxSize"
        Me.ComboBoxSize.Size = New System.Drawing.Size(64, 21)
        Me.ComboBoxSize.TabIndex = 3
        Me.ComboBoxSize.Text = "100"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(96, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Width (px)"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(168, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 16)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Height (px)"
        '
        'TextBoxWidth
        '
        Me.TextBoxWidth.Location = New System.Drawing.Point(96, 88)
        Me.TextBoxWidth.Name = "TextBoxWidth"
        Me.TextBoxWidth.Size = New System.Drawing.Size(64, 20)
        Me.TextBoxWidth.TabIndex = 6
        Me.TextBoxWidth.Text = ""
        '
        'TextBoxHeight
        '
        Me.TextBoxHeight.Location = New System.Drawing.Point(168, 88)
        Me.TextBoxHeight.Name = "TextBoxHeight"
        Me.TextBoxHeight.Size = New System.Drawing.Size(64, 20)
        Me.TextBoxHeight.TabIndex = 7
        Me.TextBoxHeight.Text = ""
        '
        'TextBoxFile
        '
        Me.TextBoxFile.Location = New System.Drawing.Point(16, 144)
        Me.TextBoxFile.Name = "TextBoxFile"
        Me.TextBoxFile.Size = New System.Drawing.Size(192, 20)
        Me.TextBoxFile.TabIndex = 8
        Me.TextBoxFile.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(216, 16)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Export to File:"
        '
        'ButtonFile
        '
        Me.ButtonFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonFile.Location = New System.Drawing.Point(208, 144)
        Me.ButtonFile.Name = "ButtonFile"
        Me.ButtonFile.Size = New System.Drawing.Size(24, 20)
        Me.ButtonFile.TabIndex = 10
        Me.ButtonFile.Text = "..."
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(160, 192)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.TabIndex = 12
        Me.ButtonCancel.Text = "Cancel"
        '
        'ButtonOK
        '
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOK.Location = New System.Drawing.Point(72, 192)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.TabIndex = 11
        Me.ButtonOK.Text = "OK"
        '
        'ExportDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(248, 222)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonFile)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBoxFile)
        Me.Controls.Add(Me.TextBoxHeight)
        Me.Controls.Add(Me.TextBoxWidth)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ComboBoxSize)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ComboBoxFormat)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExportDialog"
        Me.ShowInTaskbar = False
        Me.Text = "Export Map Image"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
