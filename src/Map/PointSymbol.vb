' Wraps an engine point symbol and exposes its style, font character, font, picture path and pixel
' size as .NET values. Layer.PointSymbol builds a new wrapper around the layer's Symbol on each
' read. Style is translated case by case in both directions rather than cast, so the public
' SymbolStyles numbers need not match the engine's. Picture depends on Style, so the style decides
' whether a stored path is visible to callers.
Option Strict On
Imports DraberioMapLibrary3
Imports DraberioMap3

Namespace Map
Public NotInheritable Class PointSymbol
    Implements IDisposable

    ''' <summary>
    ''' Engine symbol. Dispose sets it to Nothing; after that, Style and Size reads return zero and
    ''' their setters do nothing, because only those two check for Nothing.
    ''' </summary>
    Private mySymbol As _ISymbol

    Friend Sub New(ByVal s As _ISymbol)
        mySymbol = s
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        mySymbol = Nothing
    End Sub


    ''' <summary>
    ''' Only the names are used in the mapping below, never the numbers, so Invisible being 70 has
    ''' no effect on what reaches the engine.
    ''' </summary>
    Public Enum SymbolStyles
        Invisible = 70
        Square = 1
        Circle = 2
        Triangle = 3
        Star = 4
        Font = 100
        Picture = 200
    End Enum


    ''' <summary>
    ''' Liefert oder setzt Stil des Punktsymbols
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Style() As SymbolStyles
        Get
            If mySymbol Is Nothing Then
                ' Nothing converts to the enum's zero value, which matches none of the named
                ' styles.
                Return Nothing
            End If
            Select Case mySymbol.Style
                Case mplSymbolStyle.mplPointCircle
                    Return SymbolStyles.Circle
                Case mplSymbolStyle.mplPointSquare
                    Return SymbolStyles.Square
                Case mplSymbolStyle.mplPointStar
                    Return SymbolStyles.Star
                Case mplSymbolStyle.mplPointTriangle
                    Return SymbolStyles.Triangle
                Case mplSymbolStyle.mplPointCharacter
                    Return SymbolStyles.Font
                Case mplSymbolStyle.mplPointPicture
                    Return SymbolStyles.Picture
                ' Any engine style not listed above, including invisible, is reported as
                ' Invisible.
                Case Else
                    Return SymbolStyles.Invisible
            End Select
        End Get
        Set(ByVal Value As SymbolStyles)
            If mySymbol Is Nothing = False Then
                With mySymbol
                    Select Case Value
                        Case SymbolStyles.Circle
                            .Style = mplSymbolStyle.mplPointCircle
                        Case SymbolStyles.Square
                            .Style = mplSymbolStyle.mplPointSquare
                        Case SymbolStyles.Star
                            .Style = mplSymbolStyle.mplPointStar
                        Case SymbolStyles.Triangle
                            .Style = mplSymbolStyle.mplPointTriangle
                        Case SymbolStyles.Font
                            .Style = mplSymbolStyle.mplPointCharacter
                        Case SymbolStyles.Picture
                            .Style = mplSymbolStyle.mplPointPicture
                        ' Invisible and any unnamed number, e.g. CType(5, SymbolStyles), both end
                        ' up as the engine's invisible style.
                        Case Else
                            .Style = mplSymbolStyle.mplPointInvisible
                    End Select
                End With
            End If
        End Set
    End Property

    ''' <summary>
    ''' Liefert bzw. setzt das Zeichen (bzweise) des eisnetzten Fonts
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Character() As Char
        Get
            ' The engine stores the character as a number; Convert.ToChar throws for a negative
            ' value.
            Return Convert.ToChar(mySymbol.Character)
        End Get
        Set(ByVal Value As Char)
            ' Convert.ToInt16 throws OverflowException for characters above code 32767.
            mySymbol.Character = Convert.ToInt16(Value)
        End Set
    End Property

    ''' <summary>
    ''' Liefert bzw. setzt die Schriftart
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Font() As Font
        Get
            Font = Utility.GetFont(CType(mySymbol.Font, IFont), GraphicsUnit.Pixel)
        End Get
        Set(ByVal Value As Font)
            ' The new font is written into the symbol's existing IFont through Utility.SetFont;
            ' the symbol's Font object itself is not replaced.
            Dim sf As IFont = CType(mySymbol.Font, IFont)
            Utility.SetFont(Value, sf)
        End Set
    End Property

    Public Property Picture() As String
        Get
            ' Tag holds the picture path. A path written while the style is, say, Circle is kept
            ' and is returned once Style is set to Picture.
            If Style = SymbolStyles.Picture Then
                Picture = mySymbol.Tag
            Else
                Picture = Nothing
            End If
        End Get
        Set(ByVal Value As String)
            mySymbol.Tag = Value
        End Set
    End Property

    ''' <summary>
    ''' Liefert oder setzt die grösse in Pixel(!)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Size() As Double
        Get
            If mySymbol Is Nothing Then
                Return 0R
            End If
            Return mySymbol.Size
        End Get
        Set(ByVal Value As Double)
            If mySymbol Is Nothing Then
                Exit Property
            Else
                mySymbol.Size = Value
            End If
        End Set
    End Property


End Class
End Namespace
