Module Bas_MouseKeyboard
    ''' <summary>The mouse position in screen coordinates.</summary>
    Public Function GetMousePosition() As Point
        Return Control.MousePosition
    End Function
End Module
