' Stand-in for the mod's string table. The code hides its own strings behind
' ReadString(offset), and the table is not in the sources: it stays unknown and is not decoded.
' ReadString gives the offset as its decimal digits, so equal offsets compare equal and
' different ones differ; whatever depends on the hidden values does not work as in the game.
Namespace AppCore
    Friend Module StringTable
        Public Function ReadString(offset As Integer) As String
            Return offset.ToString(Globalization.CultureInfo.InvariantCulture)
        End Function
    End Module
End Namespace
