Namespace UI
Partial Class TrueTypeDialog
    Inherits System.Windows.Forms.Form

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
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents ButtonCancel As System.Windows.Forms.Button
    Private WithEvents ButtonOK As System.Windows.Forms.Button
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents LabelSymbol As System.Windows.Forms.Label
    Private WithEvents LabelChar As System.Windows.Forms.Label
    Friend WithEvents ComboFont As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents GridCharacters As System.Windows.Forms.DataGrid
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ComboFont = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.GridCharacters = New System.Windows.Forms.DataGrid
        Me.LabelChar = New System.Windows.Forms.Label
        Me.LabelSymbol = New System.Windows.Forms.Label
        CType(Me.GridCharacters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ComboFont
        '
        Me.ComboFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFont.DropDownWidth = 316
        Me.ComboFont.Location = New System.Drawing.Point(208, 16)
        Me.ComboFont.Name = "ComboFont"
        Me.ComboFont.Size = New System.Drawing.Size(212, 21)
        Me.ComboFont.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(144, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Font :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(328, 312)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.TabIndex = 4
        Me.ButtonCancel.Text = "Cancel"
        '
        'ButtonOK
        '
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOK.Location = New System.Drawing.Point(240, 312)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.TabIndex = 3
        Me.ButtonOK.Text = "OK"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 312)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 20)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Rotation :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(80, 312)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(64, 20)
        Me.TextBox1.TabIndex = 6
        Me.TextBox1.Text = "0"
        '
        'GridCharacters
        '
        Me.GridCharacters.AllowSorting = False
        Me.GridCharacters.BackgroundColor = System.Drawing.SystemColors.Window
        Me.GridCharacters.CaptionVisible = False
        Me.GridCharacters.ColumnHeadersVisible = False
        Me.GridCharacters.DataMember = ""
        Me.GridCharacters.FlatMode = True
        Me.GridCharacters.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridCharacters.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridCharacters.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.GridCharacters.Location = New System.Drawing.Point(16, 40)
        Me.GridCharacters.Name = "GridCharacters"
        Me.GridCharacters.ParentRowsVisible = False
        Me.GridCharacters.RowHeadersVisible = False
        Me.GridCharacters.Size = New System.Drawing.Size(404, 264)
        Me.GridCharacters.TabIndex = 7
        '
        'LabelChar
        '
        Me.LabelChar.Location = New System.Drawing.Point(16, 16)
        Me.LabelChar.Name = "LabelChar"
        Me.LabelChar.Size = New System.Drawing.Size(88, 21)
        Me.LabelChar.TabIndex = 8
        Me.LabelChar.Text = "Symbol "
        Me.LabelChar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelSymbol
        '
        Me.LabelSymbol.AutoSize = True
        Me.LabelSymbol.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSymbol.Location = New System.Drawing.Point(112, 8)
        Me.LabelSymbol.Name = "LabelSymbol"
        Me.LabelSymbol.Size = New System.Drawing.Size(0, 31)
        Me.LabelSymbol.TabIndex = 9
        Me.LabelSymbol.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TrueTypeDialog
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(434, 344)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.GridCharacters)
        Me.Controls.Add(Me.LabelSymbol)
        Me.Controls.Add(Me.LabelChar)
        Me.Controls.Add(Me.ComboFont)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TrueTypeDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "True Type Symbols"
        CType(Me.GridCharacters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
