' Provides geometry helpers that rotate a rectangle's top-left corner about the origin while
' keeping its size and convert degrees to radians, and declares the enums for axis, symbol, series
' and date-scale settings.
Option Explicit On
Option Strict On

Module GraphicCalcs

    ''' <summary>
    ''' Rotates only the corner by subtracting angle_radians from its polar angle, with width and
    ''' height unchanged; e.g. corner (10,0) at pi/2 gives radius 10, angle -pi/2, so (0,-10). CInt
    ''' rounds to whole pixels.
    ''' </summary>
    Public Function RotateRectangle(ByVal rec As System.Drawing.Rectangle, ByVal angle_radians As Single) As System.Drawing.Rectangle

        Dim y, x, a, t As Single

        y = rec.Top
        x = rec.Left
        a = CSng(Math.Sqrt(Math.Pow(x, 2) + Math.Pow(y, 2)))
        ' The new y is held in t because the next line overwrites x, which Atan2 still needs here.
        t = CSng(a * Math.Sin(System.Math.Atan2(y, x) - angle_radians))
        x = CSng(a * Math.Cos(System.Math.Atan2(y, x) - angle_radians))
        y = t

        Return New Rectangle(CInt(x), CInt(y), rec.Width, rec.Height)

    End Function

    Public Function RotateRectangle(ByVal rec As System.Drawing.RectangleF, ByVal angle_radians As Single) As System.Drawing.RectangleF

        Dim y, x, a, t As Single

        y = rec.Top
        x = rec.Left
        a = CSng(Math.Sqrt(Math.Pow(x, 2) + Math.Pow(y, 2)))
        t = CSng(a * Math.Sin(System.Math.Atan2(y, x) - angle_radians))
        x = CSng(a * Math.Cos(System.Math.Atan2(y, x) - angle_radians))
        y = t

        Return New RectangleF(x, y, rec.Width, rec.Height)

    End Function

    Public Function DegreesToRadians(ByVal angle_degrees As Single) As Single
        Return CSng(angle_degrees * Math.PI / 180)
    End Function

End Module

Public Enum YAxisSetting
    Y1
    Y2
End Enum

Public Enum SymbolStyle
    Circle
    Square
    Triangle
    Diamond
    Dash
    TriangleInv
    DashDown
End Enum

Public Enum SeriesStyle
    Line
    Bar
End Enum

Public Enum XAxisDateScale
    Years
    Months
    Days
    Hours
End Enum
