' Stand-in for the outside map engine: map files (CMap.SaveMap and LoadMap). The format is the
' stand-in's own plain text: a [Map] section (view extent, units, background), one [LegendN]
' section per legend, title and subtitle, and one [Layer] section per layer in drawing order,
' each line "Key=Value"; numbers are written in the invariant culture.
Imports System.Globalization
Imports DraberioMapLibrary3

Namespace DraberioMap3

    Partial Public Class CMap
        Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

        Private Shared Function Num(ByVal d As Double) As String
            Return d.ToString("R", Inv)
        End Function

        Private Shared Function FontText(ByVal f As IFont) As String
            Return String.Join("|", f.Name, Num(f.Size), f.Bold, f.Italic, f.Underline, f.StrikeThru, f.Color)
        End Function

        Public Function SaveMap(ByVal File As String) As Boolean
            Dim w As New List(Of String)
            With Display.ZoomExtent
                w.AddRange({"[Map]", "Extent=" & String.Join(" ", Num(.xMin), Num(.yMin), Num(.xMax), Num(.yMax)), "UnitMeter=" & Num(UnitMeter), "BackColor=" & BackColor, "Caption=" & Caption})
            End With
            For i As Integer = 1 To 3
                With Legends(i)
                    w.AddRange({"[Legend" & i & "]", "Caption=" & .Caption, "Left=" & Num(.Left), "Top=" & Num(.Top), "Visible=" & .Visible, "BackColor=" & .BackColor, "Font=" & FontText(.Font), "BorderStyle=" & .BorderStyle})
                End With
            Next
            For Each l As CLayerBase In Layers.List
                With l
                    w.AddRange({"[Layer]", "File=" & .File, "Name=" & .Name, "Visible=" & .Visible, "Selectable=" & .Selectable, "InLegend=" & .InLegend, "ZoomRange=" & Num(.ZoomRange.Min) & " " & Num(.ZoomRange.Max), "Line=" & .Line.Color & " " & Num(.Line.Width) & " " & .Line.Style, "Fill=" & .Fill.Color & " " & .Fill.Style, "Symbol=" & String.Join("|", CInt(.Symbol.Style), Num(.Symbol.Size), .Symbol.Character, .Symbol.Tag, FontText(.Symbol.Font))})
                End With
                Dim v As CVectorLayer = TryCast(l, CVectorLayer)
                If v IsNot Nothing AndAlso v.Data.Valid AndAlso v.Data.DataFile IsNot Nothing Then w.Add("Data=" & v.Data.DataFile & "|" & v.Data.Visible)
            Next
            IO.File.WriteAllLines(File, w)
            Return True
        End Function

        Private Shared Sub ReadFont(ByVal s As String, ByVal f As IFont)
            Dim p() As String = s.Split("|"c)
            f.Name = p(0) : f.Size = Double.Parse(p(1), Inv) : f.Bold = CBool(p(2)) : f.Italic = CBool(p(3))
            f.Underline = CBool(p(4)) : f.StrikeThru = CBool(p(5)) : f.Color = CInt(p(6))
        End Sub

        ''' <summary>
        ''' Reads a map file written by SaveMap. A missing layer file raises LayerFileNotFound: a new
        ''' file name is loaded instead, "" skips the layer, and CancelAll stops the load (False).
        ''' </summary>
        Public Function LoadMap(ByVal MapFile As String) As Boolean
            Dim sections As New List(Of KeyValuePair(Of String, Dictionary(Of String, String)))
            For Each line As String In IO.File.ReadAllLines(MapFile)
                If line.StartsWith("[") Then
                    sections.Add(New KeyValuePair(Of String, Dictionary(Of String, String))(line.Trim("["c, "]"c), New Dictionary(Of String, String)))
                ElseIf line.Contains("=") AndAlso sections.Count > 0 Then
                    sections.Last.Value(line.Substring(0, line.IndexOf("="c))) = line.Substring(line.IndexOf("="c) + 1)
                End If
            Next
            For Each s In sections
                Dim d As Dictionary(Of String, String) = s.Value
                If s.Key = "Map" Then
                    Dim e() As Double = d("Extent").Split(" "c).Select(Function(x) Double.Parse(x, Inv)).ToArray
                    ZoomExtent = New CExtent(e(0), e(1), e(2), e(3))
                    Display.ZoomExtent = ZoomExtent.Copy
                    UnitMeter = Double.Parse(d("UnitMeter"), Inv) : BackColor = CInt(d("BackColor")) : Caption = d("Caption")
                ElseIf s.Key.StartsWith("Legend") Then
                    With Legends(CInt(s.Key.Substring(6)))
                        .Caption = d("Caption") : .Left = Double.Parse(d("Left"), Inv) : .Top = Double.Parse(d("Top"), Inv)
                        .Visible = CBool(d("Visible")) : .BackColor = CInt(d("BackColor")) : .BorderStyle = CInt(d("BorderStyle"))
                        ReadFont(d("Font"), .Font)
                    End With
                ElseIf s.Key = "Layer" Then
                    Dim file As String = d("File")
                    If Not IO.File.Exists(file) Then
                        Dim newFile As String = "", cancelAll As Boolean = False
                        RaiseEvent LayerFileNotFound(file, newFile, cancelAll)
                        If cancelAll Then Return False
                        If String.IsNullOrEmpty(newFile) Then Continue For
                        file = newFile
                    End If
                    Dim l As CLayerBase = CType(Layers.Add(file), CLayerBase)
                    If l Is Nothing Then Continue For
                    l.Name = d("Name") : l.Visible = CBool(d("Visible")) : l.Selectable = CBool(d("Selectable")) : l.InLegend = CBool(d("InLegend"))
                    Dim z() As String = d("ZoomRange").Split(" "c)
                    l.ZoomRange.Min = Double.Parse(z(0), Inv) : l.ZoomRange.Max = Double.Parse(z(1), Inv)
                    Dim ln() As String = d("Line").Split(" "c)
                    l.Line.Color = CInt(ln(0)) : l.Line.Width = Double.Parse(ln(1), Inv) : l.Line.Style = CInt(ln(2))
                    Dim fl() As String = d("Fill").Split(" "c)
                    l.Fill.Color = CInt(fl(0)) : l.Fill.Style = CInt(fl(1))
                    Dim sy() As String = d("Symbol").Split(New Char() {"|"c}, 5)
                    l.Symbol.Style = CType(CInt(sy(0)), mplSymbolStyle) : l.Symbol.Size = Double.Parse(sy(1), Inv)
                    l.Symbol.Character = CShort(sy(2)) : l.Symbol.Tag = If(sy(3) = "", Nothing, sy(3))
                    ReadFont(sy(4), l.Symbol.Font)
                    If d.ContainsKey("Data") AndAlso TypeOf l Is CVectorLayer Then
                        Dim data() As String = d("Data").Split("|"c)
                        With CType(l, CVectorLayer).Data
                            .OpenDataByFile(data(0), Nothing)
                            .Visible = CBool(data(1))
                        End With
                    End If
                End If
            Next
            Return True
        End Function
    End Class
End Namespace
