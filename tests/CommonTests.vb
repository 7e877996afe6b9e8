Imports System.Reflection
Imports Microsoft.Win32
Imports Xunit

''' <summary>C1 and C2: COM registration and the property and focus plumbing every control shares.</summary>
Public Class CommonTests

    ''' <summary>
    ''' Each row holds one control type; MemberData runs every theory below once for each of the
    ''' seven.
    ''' </summary>
    Public Shared ReadOnly Property Controls As IEnumerable(Of Object())
        Get
            Return {New Object() {GetType(InteropRichTextBox.InteropRichTextBox)},
                    New Object() {GetType(InteropAudioProcessor.InteropAudioLevel)},
                    New Object() {GetType(InteropListViewControl.InteropListViewControl)},
                    New Object() {GetType(InteropBitmapRender.InteropBitmapRender)},
                    New Object() {GetType(InteropReportToolbar.InteropReportToolbar)},
                    New Object() {GetType(InteropSyncGroup.InteropSubtitleHolder)},
                    New Object() {GetType(InteropTextBox.InteropTextBox)}}
        End Get
    End Property

    Private Shared Sub CallAsRegasm(ByVal t As Type, ByVal attribute As Type)
        ' Single throws unless exactly one static non-public method carries the attribute.
        ' Invoking it with the type mirrors how regasm calls these hooks.
        Dim hook As MethodInfo = t.GetMethods(BindingFlags.Static Or BindingFlags.NonPublic).Single(Function(m) m.IsDefined(attribute, False))
        hook.Invoke(Nothing, New Object() {t})
    End Sub

    <Theory, MemberData(NameOf(Controls))>
    Public Sub RegisterWritesTheControlKeysAndUnregisterRemovesThem(ByVal t As Type)
        ' The "B" format puts the GUID in braces, the form used for CLSID key names.
        Dim keyName As String = "CLSID\" & t.GUID.ToString("B")
        CallAsRegasm(t, GetType(Runtime.InteropServices.ComRegisterFunctionAttribute))
        Using key As RegistryKey = Registry.ClassesRoot.OpenSubKey(keyName)
            Assert.NotNull(key.OpenSubKey("Control"))
            ' MiscStatus is read as the key's default value and compared as a string.
            Assert.Equal("131457", key.OpenSubKey("MiscStatus").GetValue(""))
        End Using

        CallAsRegasm(t, GetType(Runtime.InteropServices.ComUnregisterFunctionAttribute))
        ' After unregistering, the whole CLSID key must be gone, not just its subkeys.
        Assert.Null(Registry.ClassesRoot.OpenSubKey(keyName))
    End Sub

    <Theory, MemberData(NameOf(Controls))>
    Public Sub ColoursCrossAsOleIntegersAndTheBaseStateFollows(ByVal t As Type)
        ' The control is held as Object, so the colour properties are reached by late binding.
        Dim ctl As Object = Activator.CreateInstance(t)
        ctl.BackgroundColor = &HFF      ' OLE colours are BGR: &HFF is red.
        Assert.Equal(Color.Red.ToArgb(), CType(ctl, Control).BackColor.ToArgb())
        CType(ctl, Control).ForeColor = Color.Blue
        ' Blue set on the base Control reads back as &HFF0000, the same BGR order as red above.
        Assert.Equal(&HFF0000, ctl.ForegroundColor)
        ctl.Enabled = False
        Assert.False(CType(ctl, Control).Enabled)
        Assert.Null(ctl.BackgroundImage)
    End Sub

    <Theory, MemberData(NameOf(Controls))>
    Public Sub FocusLostOutsideTheControlRaisesLeaveAndValidation(ByVal t As Type)
        Dim ctl As UserControl = CType(Activator.CreateInstance(t), UserControl)
        Dim events As New List(Of String)
        AddHandler ctl.Leave, Sub() events.Add("Leave")
        AddHandler ctl.Validating, Sub() events.Add("Validating")
        AddHandler ctl.Validated, Sub() events.Add("Validated")
        ' A COM host does not raise these itself: the control hears focus leave a child, or
        ' itself, and raises them. Here no window has focus, so focus is outside the control.
        Raise(ctl.Controls(0), "OnLostFocus", EventArgs.Empty)
        Assert.Equal({"Leave", "Validating", "Validated"}, events)
        ' The list is cleared, so the second call must raise all three events again, once each and
        ' in order.
        events.Clear()
        Raise(ctl, "OnLostFocus", EventArgs.Empty)
        Assert.Equal({"Leave", "Validating", "Validated"}, events)
    End Sub

End Class
