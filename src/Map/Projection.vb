Option Strict On
Imports DraberioMap3

Namespace Map
''' <summary>
''' Deine Projection
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class Projection
    Implements IDisposable

    Private Com As CProjection

    ''' <summary>
    ''' Projects from an input into an output projection, given as ProjectionDialog gives them
    ''' (e.g. "proj=utm datum=WGS84 ellps=WGS84 zone=32").
    ''' </summary>
    Public Sub New(ByVal InputProjection As String, ByVal OutputProjection As String)
        Com = New CProjection(InputProjection, OutputProjection)
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Com = Nothing
    End Sub

    ''' <summary>
    ''' Reprojeziert X,Y  Punkte
    ''' </summary>
    ''' <param name="Points"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Project(ByRef Points() As PointD) As Boolean
        Try
            ' VB array bounds are upper indexes, so both arrays hold exactly Points.Length values;
            ' an empty input gives empty arrays.
            Dim X(Points.Length - 1), Y(Points.Length - 1) As Double

            For i As Integer = 0 To Points.Length - 1
                X(i) = Points(i).X
                Y(i) = Points(i).Y
            Next i

            ' The engine call takes untyped Array references, so the typed arrays are widened here
            ' and cast back after the call.
            Dim tmpxe As Array = X
            Dim tmpye As Array = Y

            ' Any exception, including a Nothing array or engine object, makes the result False
            ' instead of propagating.
            Project = Com.ReprojectXY(Points.Length, tmpxe, tmpye)
            X = CType(tmpxe, Double())
            Y = CType(tmpye, Double())
            For i As Integer = 0 To Points.Length - 1
                Points(i).X = X(i)
                Points(i).Y = Y(i)
            Next i
        Catch ex As Exception
            Project = False
        End Try
    End Function

    ''' <summary>
    ''' Reprojeziert Punkte
    ''' </summary>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Project(ByRef x() As Double, ByRef y() As Double) As Boolean
        Try
            Dim x1, y1 As Array
            x1 = x
            y1 = y
            ' The point count comes from x alone, so y is expected to hold at least as many
            ' values.
            Project = Com.ReprojectXY(x.Length, x1, y1)
            ' The casts replace the caller's array references, which is why both parameters are
            ' ByRef.
            x = CType(x1, Double())
            y = CType(y1, Double())
        Catch ex As Exception
            Project = False
        End Try
    End Function


    ''' <summary>
    ''' Liefert die Eigenschaften der Eingabeprojektion
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property InputProjection() As String
        Get
            Return Com.InputProjection
        End Get
    End Property

    ''' <summary>
    ''' Liefert die Eigenschaften der Ausgabe Projektion
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property OutputProjection() As String
        Get
            Return Com.OutputProjection
        End Get
    End Property
End Class
End Namespace
