Imports System.Runtime.CompilerServices

Namespace Global.Microsoft.InteropFormTools

    ''' <summary>
    ''' Shared plumbing of the interop user controls: OLE colours, the window messages their
    ''' WndProc handles, and focus leaving the control.
    ''' </summary>
    Friend NotInheritable Class ActiveXControlHelpers

        Public Const WM_DESTROY As Integer = &H2
        Public Const WM_SETFOCUS As Integer = &H7
        Public Const WM_PARENTNOTIFY As Integer = &H210
        Public Const WM_LBUTTONDOWN As Integer = &H201
        Public Const WM_RBUTTONDOWN As Integer = &H204

        ' The validation handler each user control wired up for its children, by user control.
        Private Shared ReadOnly s_handlers As New ConditionalWeakTable(Of Control, EventHandler)

        Public Shared Function GetOleColorFromColor(ByVal value As Color) As Integer
            Return ColorTranslator.ToOle(value)
        End Function

        Public Shared Function GetColorFromOleColor(ByVal oleColor As Integer) As Color
            Return ColorTranslator.FromOle(oleColor)
        End Function

        ''' <summary>
        ''' Focus leaving the child, or any control inside it, reaches the handler.
        ''' </summary>
        Public Shared Sub WireUpHandlers(ByVal ctl As Control, ByVal handler As EventHandler)
            AddHandler ctl.LostFocus, handler
            If ctl.Parent IsNot Nothing Then
                s_handlers.Remove(ctl.Parent)
                s_handlers.Add(ctl.Parent, handler)
            End If
            For Each child As Control In ctl.Controls
                WireUpHandlers(child, handler)
            Next
        End Sub

        ''' <summary>
        ''' A COM host gets no Leave or validation from the control itself losing focus, so the
        ''' control's own validation handler runs as it does for its children.
        ''' </summary>
        Public Shared Sub HandleFocus(ByVal uc As UserControl)
            Dim handler As EventHandler = Nothing
            If s_handlers.TryGetValue(uc, handler) Then handler(uc, EventArgs.Empty)
        End Sub

    End Class

End Namespace
