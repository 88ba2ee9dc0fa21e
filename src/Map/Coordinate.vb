' Value types for map coordinates: a 2D point, a 3D point and an axis-aligned rectangle, each of
' doubles with fields kept in declaration order. Extent tests whether it contains a point or meets
' another rectangle; both tests are inclusive, so touching edges count.
Imports System.Runtime.InteropServices

Namespace Map
<StructLayout(LayoutKind.Sequential)> _
Public Structure PointD
  'structure of double coordinates
  Public X, Y As Double
  Sub New(ByVal X As Double, ByVal Y As Double)
    Me.X = X : Me.Y = Y
  End Sub
End Structure
<StructLayout(LayoutKind.Sequential)> _
Public Structure Point3D
  Public X, Y, Z As Double
  Sub New(ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
    Me.X = X : Me.Y = Y : Me.Z = Z
  End Sub
End Structure
<StructLayout(LayoutKind.Sequential)> _
Public Structure Extent
  '<summary>Extent of rectangle</summary>
  Public XMin, YMin, XMax, YMax As Double
  Sub New(ByVal XMin As Double, ByVal YMin As Double, ByVal XMax As Double, ByVal YMax As Double)
    Me.XMin = XMin : Me.YMin = YMin
    Me.XMax = XMax : Me.YMax = YMax
  End Sub
  Function Overlaps(ByVal p As PointD) As Boolean
    '<summary>Encompass point p</summary>
    If p.X < XMin Or p.X > XMax Then Return False
    If p.Y < YMin Or p.Y > YMax Then Return False
    Return True
  End Function
  Function Overlaps(ByVal e As Extent) As Boolean
    '<summary>Overlaps rectangle e</summary>
    If e.XMin > XMax Then Return False
    If e.YMin > YMax Then Return False
    If e.XMax < XMin Then Return False
    If e.YMax < YMin Then Return False
    Return True
  End Function
End Structure
End Namespace
