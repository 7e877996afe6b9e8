Imports System.Reflection
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Sites a control on a shown form, as a host form does, and reaches the designer's child
''' controls the way the control's own handlers see them.
''' </summary>
Friend Module Hosting

    Function Site(ByVal ctl As Control) As Form
        Dim host As New Form With {.Width = 640, .Height = 400, .ShowInTaskbar = False}
        ctl.Dock = DockStyle.Fill
        host.Controls.Add(ctl)
        host.Show()
        Pump()
        Return host
    End Function

    Sub Pump()
        For i As Integer = 1 To 5
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' A designer field of the control, such as RichTextBox1. A WithEvents field is compiled as a
    ''' property over a backing field named with a leading underscore.
    ''' </summary>
    Function Child(Of T)(ByVal ctl As Object, ByVal name As String) As T
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.IgnoreCase
        Dim field As FieldInfo = If(ctl.GetType().GetField(name, flags), ctl.GetType().GetField("_" & name, flags))
        Return CType(field.GetValue(ctl), T)
    End Function

    ''' <summary>Raises a protected On… method of a child control, as its window would.</summary>
    Sub Raise(ByVal ctl As Control, ByVal method As String, ByVal e As EventArgs)
        ctl.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ctl, New Object() {e})
    End Sub

End Module
