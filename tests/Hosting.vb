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

    ''' <summary>A designer field of the control, such as RichTextBox1 (WithEvents makes it a property).</summary>
    Function Child(Of T)(ByVal ctl As Object, ByVal name As String) As T
        Const flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim p As PropertyInfo = ctl.GetType().GetProperty(name, flags)
        If p IsNot Nothing Then Return CType(p.GetValue(ctl), T)
        Return CType(ctl.GetType().GetField(name, flags).GetValue(ctl), T)
    End Function

    ''' <summary>
    ''' Types on the X keyboard, as a user does, into the box after giving it the focus: each
    ''' command is one run of xdotool ("type 'Hi'", "key Return"). Lets the events through until
    ''' done holds, or five seconds pass.
    ''' </summary>
    Sub TypeKeys(ByVal box As Control, ByVal done As Func(Of Boolean), ByVal ParamArray commands As String())
        box.Focus()
        Pump()
        Dim spot As Point = box.PointToScreen(New Point(box.Width \ 2, box.Height \ 2))
        Dim until As Date = Date.Now.AddSeconds(5)
        For Each command As String In {"mousemove " & spot.X & " " & spot.Y}.Concat(commands)
            Using xdotool As Process = Process.Start(New ProcessStartInfo("xdotool", command) With {.UseShellExecute = False})
                While Not xdotool.HasExited
                    Application.DoEvents()
                    Threading.Thread.Sleep(10)
                End While
            End Using
        Next
        While Not done() AndAlso Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>A key pressed in the control's text box, as its KeyDown handler sees it.</summary>
    Function Press(ByVal ctl As Control, ByVal keyData As Keys) As KeyEventArgs
        Dim e As New KeyEventArgs(keyData)
        Raise(ctl.Controls(0), "OnKeyDown", e)
        Return e
    End Function

    ''' <summary>Raises a protected On… method of a child control, as its window would.</summary>
    Sub Raise(ByVal ctl As Control, ByVal method As String, ByVal e As EventArgs)
        ctl.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ctl, New Object() {e})
    End Sub

End Module
