''' <summary>
''' The helpers that ucSmartAudio calls for its ActiveX host: OLE colours, and the focus handling
''' that raises the control's Leave, Validating and Validated once focus has left it.
''' </summary>
Module ActiveXControlHelpers

    ''' <summary>The OLE colour integer (0x00BBGGRR, or a system colour) of a Color.</summary>
    Public Function GetOleColorFromColor(ByVal color As Color) As Integer
        Return ColorTranslator.ToOle(color)
    End Function

    Public Function GetColorFromOleColor(ByVal oleColor As Integer) As Color
        Return ColorTranslator.FromOle(oleColor)
    End Function

    ''' <summary>
    ''' Hands the control, its children and those added to it later to the handler when they lose
    ''' focus.
    ''' </summary>
    Public Sub WireUpHandlers(ByVal ctrl As Control, ByVal handler As EventHandler)
        AddHandler ctrl.LostFocus, handler
        AddHandler ctrl.ControlAdded, Sub(sender As Object, e As ControlEventArgs) WireUpHandlers(e.Control, handler)
        For Each child As Control In ctrl.Controls
            WireUpHandlers(child, handler)
        Next
    End Sub

    ''' <summary>The control's own LostFocus goes through the same handler as its children's.</summary>
    Public Sub HandleFocus(ByVal userControl As ucSmartAudio)
        userControl.ValidationHandler(userControl, EventArgs.Empty)
    End Sub

End Module
