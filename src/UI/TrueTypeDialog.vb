' A character picker for TrueType fonts that shows codes 32 to 255 in a grid drawn in the chosen
' font, lists the installed font families, and tracks the selected character. The caller sets
' FontName and Character before showing the dialog and reads them back afterward. Choosing another
' font re-runs the load routine, which rebuilds the table. The font combo stays disabled while it
' is filled, so selection events raised during filling are ignored.
Namespace UI
Friend NotInheritable Class TrueTypeDialog

    Public FontName As String = ""
    Public Character As Char
    Public CharTable As DataTable
    Dim cs As Integer = 20
    Dim nc As Integer = 20

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub TrueTypeDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Cell size scales the label height by the ratio of the font sizes: height 40, grid 10pt,
        ' label 20pt gives 20. With a width of 220, one cell is held back, so nc = 200\20 = 10,
        ' and cs becomes 200\10 = 20. A grid narrower than two cells gives nc = 0, and the next
        ' division fails.
        cs = LabelSymbol.Height * GridCharacters.Font.SizeInPoints / LabelSymbol.Font.SizeInPoints
        nc = (GridCharacters.Width - cs) \ cs
        cs = (GridCharacters.Width - cs) \ nc


        CharTable = New DataTable
        Dim CurrentCell As New DataGridCell(0, 0)
        Dim i As Integer, r As Integer, c As Integer, f As DataColumn
        For i = 0 To nc - 1
            f = New DataColumn()
            f.ColumnName = i.ToString
            CharTable.Columns.Add(f)
        Next
        ' 224 codes fill rows left to right; with nc = 10 that makes 23 rows, and only 4 cells of
        ' the last row are filled.
        i = 32 : c = 0 : r = 0
        Do
            If c = 0 Then
                CharTable.Rows.Add(CharTable.NewRow)
            End If
            CharTable.Rows(r).Item(c) = Convert.ToChar(i).ToString
            ' If Character is outside 32 to 255, the selection stays at cell (0,0).
            If Convert.ToChar(i) = Character Then CurrentCell = New DataGridCell(r, c)

            c += 1
            If c >= nc Then c = 0 : r += 1
            i += 1
        Loop Until i >= 256

        With GridCharacters
            .DataSource = CharTable
            ' Cleared first so that a rebuild after a font change does not add a second style.
            .TableStyles.Clear()
            .TableStyles.Add(New DataGridTableStyle(False))
            .Font = New Font(FontName, GridCharacters.Font.SizeInPoints, Drawing.GraphicsUnit.Point)
            .ReadOnly = True
            With .TableStyles(0)
                .ColumnHeadersVisible = False
                .RowHeadersVisible = False
                .PreferredColumnWidth = cs
                .PreferredRowHeight = cs
                For i = 0 To nc - 1
                    .GridColumnStyles.Add(New DataGridTextBoxColumn)
                    With .GridColumnStyles(i)
                        .Width = cs
                    End With
                Next
            End With
            .CurrentCell = CurrentCell
        End With

        With ComboFont

            .Enabled = False
            .Items.Clear()

            Dim f1 As FontFamily
            For Each f1 In FontFamily.Families()
                .Items.Add(f1.Name)
                ' Case-insensitive match; the SelectedIndexChanged this raises exits early because
                ' the combo is still disabled.
                If f1.Name.ToUpper = FontName.ToUpper Then
                    .SelectedIndex = .Items.Count - 1
                    Me.LabelSymbol.Font = New Drawing.Font(FontName, Me.LabelSymbol.Font.SizeInPoints, Drawing.GraphicsUnit.Point)
                End If
            Next
            .Enabled = True
            .Focus()
        End With
    End Sub

    Private Sub ComboFont_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboFont.SelectedIndexChanged

        If ComboFont.Enabled = False Then Exit Sub
        FontName = ComboFont.Text
        LabelSymbol.Font = New Drawing.Font(FontName, LabelSymbol.Font.SizeInPoints, Drawing.GraphicsUnit.Point)
        GridCharacters.Font = New Drawing.Font(FontName, GridCharacters.Font.SizeInPoints, Drawing.GraphicsUnit.Point)
        ' Detaches and disposes the old table before the load routine builds a new one at the
        ' current grid width.
        GridCharacters.DataSource = Nothing
        CharTable.Dispose()
        TrueTypeDialog_Load(sender, e)
    End Sub

    Private Sub GridCharacters_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridCharacters.CurrentCellChanged
        Dim c As DataGridCell = GridCharacters.CurrentCell
        Dim a As Char
        Try
            ' Empty cells past code 255 in the last row fail the conversion to Char, and the catch
            ' resets the labels.
            a = CharTable.Rows(c.RowNumber).Item(c.ColumnNumber)
            LabelSymbol.Text = a.ToString
            ' Keeps the caption before the first "(" so codes don't pile up: for "A", a caption
            ' "Char " becomes "Char (65) :".
            LabelChar.Text = LabelChar.Text.Split("(")(0) & "(" & Convert.ToInt32(a).ToString & ") :"
            Character = a

        Catch ex As Exception
            LabelSymbol.Text = ""
            LabelChar.Text = LabelChar.Text.Split("(")(0)
        End Try
    End Sub

End Class
End Namespace
