' Stand-in for the game's .NET script host API: drawing. The renderer is not rebuilt; Graphics
' records each sprite and text of the frame in Host.Draws, and a texture is its file name.
Imports System.Drawing
Imports System.Globalization

Namespace GTA

    Public Enum FontScaling
        ScreenUnits = 1
    End Enum

    <Flags>
    Public Enum TextAlignment
        Center = 1
        VerticalCenter = 2
    End Enum

    Public Class Texture
        Public ReadOnly Property Name As String

        Public Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class Font
        Public ReadOnly Property Name As String

        ''' <summary>
        ''' Size and scaling are discarded and only the name is kept, so recorded text shows no
        ''' size, while the game's Font keeps both.
        ''' </summary>
        Public Sub New(name As String, size As Single, scaling As FontScaling)
            Me.Name = name
        End Sub
    End Class

    Public Class Graphics
        Public Property Scaling As FontScaling

        Public Sub DrawSprite(texture As Texture, rect As RectangleF, color As Color)
            Host.Draws.Add(String.Format(CultureInfo.InvariantCulture, "sprite {0} at ({1:0.####}, {2:0.####}, {3:0.####}, {4:0.####}) {5}",
                                         texture.Name, rect.X, rect.Y, rect.Width, rect.Height, color.Name))
        End Sub

        Public Sub DrawText(text As String, x As Single, y As Single, font As Font)
            Host.Draws.Add(String.Format(CultureInfo.InvariantCulture, "text ""{0}"" at ({1:0.####}, {2:0.####}) {3}", text, x, y, font.Name))
        End Sub

        Public Sub DrawText(text As String, rect As RectangleF, alignment As TextAlignment, color As Color, font As Font)
            Host.Draws.Add(String.Format(CultureInfo.InvariantCulture, "text ""{0}"" in ({1:0.####}, {2:0.####}, {3:0.####}, {4:0.####}) {5} {6}",
                                         text, rect.X, rect.Y, rect.Width, rect.Height, color.Name, font.Name))
        End Sub
    End Class

End Namespace
