' Defines the map's enumerations for layer kinds, fill and line styles and distance units, along
' with helpers that convert fonts between System.Drawing.Font and the map library's IFont and give
' a unit's length in meters. GetFont and SetFont undo each other for point and pixel sizes: going
' from pixels to the map font multiplies by 72/96, and coming back multiplies by 96/72.
Imports DM = DraberioMapLibrary3


Namespace Map

Public Enum LayerTypes
    None
    Vector
    Image
    Grid
End Enum

Public Enum FillStyles
    Solid
    Transparant
    Horizontal
    Vertical
    DiagonalUp
    DiagonalDown
    Cross
    DiagonalCross
End Enum

Public Enum LineStyles
    Solid
    Dash
    Dot
    DashDot
    DashDotDot
    Invisible
    InsideSolid
End Enum

Public Enum Units
    UserDefined
    Degrees
    Meters
    Kilometers
    Feet
    Yard
    MileUS
    MileNautical
End Enum


Friend Module Utility

    '--- System.Drawing.Font <-> DM.IFont --------

    Public Function GetFont(ByRef cf As DM.IFont, _
                            ByVal unit As System.Drawing.GraphicsUnit) As Font

        Dim style As FontStyle
        With cf
            style = FontStyle.Regular
            If .Bold Then style = style Or FontStyle.Bold
            If .Italic Then style = style Or FontStyle.Italic
            If .Underline Then style = style Or FontStyle.Underline
            If .StrikeThru Then style = style Or FontStyle.Strikeout

            ' The absolute value is used, so a negative map font size gives the same font as its
            ' positive value. Map font sizes are points; pixel units take them at 96 pixels per
            ' inch, the reverse of SetFont, so 12 pt becomes 16 px.
            Dim size As Double = Math.Abs(.Size)
            If unit = GraphicsUnit.Pixel Or unit = GraphicsUnit.Display Then size = size * 96.0F / 72.0F
            Return New Font(.Name, CSng(size), style, unit)

        End With
    End Function
    ''' <summary>
    ''' Copies the name, size and style flags from f onto cf. A 16 px font becomes 12. A font whose
    ''' unit is not pixel, display, point or document gets size 0.
    ''' </summary>
    Public Sub SetFont(ByVal f As System.Drawing.Font, ByRef cf As DM.IFont)


        With cf
            .Name = f.Name
            Select Case f.Unit
                Case GraphicsUnit.Pixel, GraphicsUnit.Display
                    .Size = f.Size * 72.0F / 96.0F
                Case GraphicsUnit.Point, GraphicsUnit.Document
                    .Size = f.Size
                Case Else
                    .Size = 0
            End Select
            .Bold = f.Bold
            .Italic = f.Italic
            .Underline = f.Underline
            .StrikeThru = f.Strikeout

        End With

    End Sub


    '--- Unit -> Meter --------

    Friend Function UnitToMeter(ByVal Unit As Units) As Double

        ' Returns the length of one unit in meters. For example, Feet gives 0.3048, so 10 feet is
        ' 3.048 meters.
        Select Case Unit
            Case Units.Degrees
                ' Degrees gives 0, and so does UserDefined through the final Return. A caller
                ' multiplying by this result therefore gets 0 for either unit.
                Return 0

            Case Units.Meters
                Return 1.0
            Case Units.Kilometers
                Return 1000.0
            Case Units.Feet
                Return 0.3048
            Case Units.Yard
                Return 0.9144
            Case Units.MileUS
                Return 1609.344
            Case Units.MileNautical
                Return 1852.0
        End Select

        Return 0

    End Function


End Module


End Namespace
