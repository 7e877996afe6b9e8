Imports System.Configuration
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Xunit
Imports Tool = InteropToolStripControl.InteropToolStripControl

''' <summary>002: the main toolbar's events, the host's Open list, layout, images, font and updates.</summary>
Public Class ToolStripTests

    ''' <summary>The control's My.Settings, which a host's .config would set.</summary>
    Private Shared Function Settings() As ApplicationSettingsBase
        ' Reaches the settings object by reflection: it looks up the MySettings type by its full
        ' name in the control's assembly and reads its shared Default property. Tests can then
        ' write values that a host's .config would otherwise supply. If that type or property were
        ' renamed, a lookup would return Nothing and the chain would throw.
        Return CType(GetType(Tool).Assembly.GetType("InteropToolStripControl.My.MySettings").GetProperty("Default").GetValue(Nothing), ApplicationSettingsBase)
    End Function

    Private Shared Function Names(ByVal strip As ToolStrip) As String()
        ' Item names in display order, so comparing two arrays checks order as well as membership.
        Return strip.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Name).ToArray()
    End Function

    ''' <summary>
    ''' Runs the stand-in update server (stubs/update-server) on a free port of 127.0.0.1 and
    ''' points the control's UpdateServer setting at it while the test runs.
    ''' </summary>
    Private Class UpdateServer
        Implements IDisposable
        ''' <summary>
        ''' Process started by the constructor; Dispose kills it and waits for it to exit.
        ''' </summary>
        Private ReadOnly m_process As Process
        ''' <summary>
        ''' A field initializer runs before the constructor body, so this captures the setting's
        ''' value before the constructor overwrites it. Dispose can then put it back for later
        ''' tests.
        ''' </summary>
        Private ReadOnly m_address As Object = Settings()("UpdateServer")

        Public Sub New()
            ' Binding to port 0 lets the operating system pick a free port. The listener is
            ' stopped at once so the server script can bind that same port.
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
            ' Runs serve.sh under bash from the update-server folder beside the test binaries,
            ' with the port as its only argument. Its output streams are redirected, so nothing it
            ' prints reaches the test console.
            m_process = Process.Start(New ProcessStartInfo("bash", "serve.sh " & port) With {
                .WorkingDirectory = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "update-server"),
                .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            ' Tries to connect up to 100 times, 100 ms apart, which is about ten seconds in all. A
            ' SocketException means the server is not listening yet. If it never answers, the loop
            ' simply ends and the setting is still written.
            For i As Integer = 1 To 100
                Try
                    Using c As New TcpClient("127.0.0.1", port)
                    End Using
                    Exit For
                Catch ex As SocketException
                    Threading.Thread.Sleep(100)
                End Try
            Next
            ' Written only after the wait, so the control's first request goes to a server that is
            ' already listening.
            Settings()("UpdateServer") = "http://127.0.0.1:" & port & "/"
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Restores the captured setting before stopping the server. WaitForExit makes sure the
            ' process is gone before another test starts a new one.
            Settings()("UpdateServer") = m_address
            m_process.Kill()
            m_process.WaitForExit()
            m_process.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Until disposed, presses OK on each message box or dialog that opens, the way a user would,
    ''' so that an error box a test does not expect ends in a failed assertion rather than a hang.
    ''' </summary>
    Private Shared Function PressingOk() As IDisposable
        ' A Windows Forms Timer ticks through the UI thread's message loop, so it keeps firing
        ' while a modal dialog runs its own loop. Disposing the returned Timer stops it.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   ' Handles at most one modal form per tick, because of the
                                   ' Return below. A modal form with no OK button has DialogResult
                                   ' set directly, which closes it as accepted.
                                   For Each f As Form In Application.OpenForms
                                       If f.Modal Then
                                           Dim ok As Button = FindButton(f, "OK")
                                           If ok Is Nothing Then f.DialogResult = DialogResult.OK Else ok.PerformClick()
                                           Return
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Return timer
    End Function

    Private Shared Function FindButton(ByVal parent As Control, ByVal text As String) As Button
        For Each c As Control In parent.Controls
            ' Ampersands are stripped so that a mnemonic caption such as "&OK" still matches. The
            ' search goes depth-first through nested containers, and the first match wins.
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then Return CType(c, Button)
            Dim inner As Button = FindButton(c, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Moves the mouse onto a shown item of the toolbar or of an open menu and clicks it, as the
    ''' user does; with arrow, on the drop-down arrow of a split button.
    ''' </summary>
    Private Shared Sub Click(ByVal item As ToolStripItem, Optional ByVal arrow As Boolean = False)
        Dim r As Rectangle = item.Bounds
        ' Item bounds are in the owning strip's coordinates. A body click lands 5 px in from the
        ' left edge; an arrow click lands 3 px inside the right edge, where a split button draws
        ' its arrow. Both are vertically centred. For example, with Left 100 and Width 40 (so
        ' Right is 140), the body click is at x=105 and the arrow click at x=137.
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, If(arrow, r.Right - 3, r.Left + 5), r.Top + r.Height \ 2, 0)
        ' The events go to the owning strip, which finds the item under the point. Moving first
        ' makes that item the one under the mouse before the press and release, as with a real
        ' user.
        For Each method As String In {"OnMouseMove", "OnMouseDown", "OnMouseUp"}
            Raise(item.Owner, method, e)
        Next
        Pump()
    End Sub

    Private Shared Function SiteWide(ByVal ctl As Tool) As Form
        Dim host As Form = Site(ctl)
        host.Width = 1200       ' Wide enough for every button, so none overflows.
        Pump()
        Return host
    End Function

    <Fact>
    Public Sub ButtonsSplitButtonsAndTheirMenusRaiseTheirEvents()
        Dim ctl As New Tool()
        Dim events As New List(Of String)
        ' Each handler records an event and its payload, so the final assertion checks which
        ' events fired, their order and their arguments.
        AddHandler ctl.ButtonClicked, Sub(name As String) events.Add("Button " & name)
        AddHandler ctl.OpenButtonClicked, Sub() events.Add("Open")
        AddHandler ctl.ExportButtonClicked, Sub() events.Add("Export")
        AddHandler ctl.ExportDropDownClicked, Sub(name As String) events.Add("ExportDropDown " & name)
        AddHandler ctl.BackupDropDownClicked, Sub(name As String) events.Add("BackupDropDown " & name)
        AddHandler ctl.AspectDropDownClicked, Sub(name As String) events.Add("Aspect " & name)
        AddHandler ctl.VideoFormatDropDownClicked, Sub(text As String) events.Add("VideoFormat " & text)
        AddHandler ctl.AddOrRemoveButtonsClicked, Sub() events.Add("AddOrRemove")
        Using host As Form = SiteWide(ctl)
            Click(Child(Of ToolStripButton)(ctl, "Find"))
            Click(Child(Of ToolStripSplitButton)(ctl, "FileOpen"))
            Click(Child(Of ToolStripSplitButton)(ctl, "FileExport"))
            ' Clicking the arrow opens the export menu, which gives its items shown bounds so the
            ' next Click can hit them.
            Click(Child(Of ToolStripSplitButton)(ctl, "FileExport"), arrow:=True)
            Click(Child(Of ToolStripMenuItem)(ctl, "SubRipToolStripMenuItem"))
            Click(Child(Of ToolStripSplitButton)(ctl, "FileBackups"), arrow:=True)
            Click(Child(Of ToolStripMenuItem)(ctl, "EnableBackups"))
            Click(Child(Of ToolStripSplitButton)(ctl, "DisplaySettings"), arrow:=True)
            ' Nested submenus are opened with ShowDropDown rather than by clicking, so the leaf
            ' item inside them is laid out before it is clicked.
            Child(Of ToolStripMenuItem)(ctl, "VideoAspectRatio").ShowDropDown()
            Click(Child(Of ToolStripMenuItem)(ctl, "aspect169"))
            Click(Child(Of ToolStripSplitButton)(ctl, "DisplaySettings"), arrow:=True)
            Child(Of ToolStripMenuItem)(ctl, "VideoFormat").ShowDropDown()
            Click(Child(Of ToolStripMenuItem)(ctl, "HD1280X720ToolStripMenuItem"))
            ' The toolbar's context menu is shown at the host's top-left corner so its items have
            ' bounds to click.
            Child(Of ContextMenuStrip)(ctl, "cmToolbar").Show(host, Point.Empty)
            Click(Child(Of ToolStripMenuItem)(ctl, "AddOrRemoveButtonsToolStripMenuItem"))
        End Using
        ' Export, Backup and Aspect events carry the item's Name, but VideoFormat carries the
        ' item's Text: "HD (1280 x 720)" rather than HD1280X720ToolStripMenuItem.
        Assert.Equal({"Button Find", "Open", "Export", "ExportDropDown SubRipToolStripMenuItem",
                      "BackupDropDown EnableBackups", "Aspect aspect169", "VideoFormat HD (1280 x 720)",
                      "AddOrRemove"}, events)
    End Sub

    <Fact>
    Public Sub TheOpenListReportsTheClickedEntryByNameAndIndex()
        Dim ctl As New Tool()
        Dim clicked As New List(Of String)
        AddHandler ctl.OpenDropDownClicked, Sub(name As String, index As Integer) clicked.Add(name & " " & index)
        Using host As Form = SiteWide(ctl)
            Dim files As ContextMenuStrip = Child(Of ContextMenuStrip)(ctl, "cmFiles")
            ctl.AddMenuItem("one.srt")
            ctl.AddMenuItem("two.srt")
            ctl.AddMenuItem("three.srt")
            ' Removing the middle entry leaves one.srt and three.srt. The index reported later is
            ' the position in the current list, so three.srt reports 1, not the 2 it had when
            ' added.
            ctl.RemoveMenuItem("two.srt")
            Click(Child(Of ToolStripSplitButton)(ctl, "FileOpen"), arrow:=True)
            Assert.True(files.Visible)
            Assert.Equal({"one.srt", "three.srt"}, files.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
            Click(files.Items(1))
            Assert.Equal({"three.srt 1"}, clicked)
            ' The host can close the open list itself; the check below confirms the menu is no
            ' longer visible.
            ctl.CloseFileOpenDropDown()
            Assert.False(files.Visible)
            ctl.ClearOpenDropDownItems()
            Assert.Equal(0, files.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SavedLayoutIsRestoredAndResetRestoresTheDefault()
        Dim ctl As New Tool()
        Dim resets As Integer
        AddHandler ctl.DefaultLayoutButtonClicked, Sub() resets += 1
        Using host As Form = SiteWide(ctl)
            Dim strip As ToolStrip = Child(Of ToolStrip)(ctl, "ToolStripMain")
            ' The designed order is captured before any change, for the reset comparison at the
            ' end.
            Dim designed As String() = Names(strip)
            ' The user drags Options to the front; the host saves the layout.
            strip.Items.Insert(0, strip.Items("Options"))
            Dim saved As String() = Names(strip)
            ctl.SaveLayout()
            ' Moving Find to the front changes the order after saving, so LoadLayout must actually
            ' reorder the items for the assertion to pass.
            strip.Items.Insert(0, strip.Items("Find"))
            ctl.LoadLayout()
            Assert.Equal(saved, Names(strip))

            ' "Reset Toolbar" puts back the default order, with Update last.
            Child(Of ContextMenuStrip)(ctl, "cmToolbar").Show(host, Point.Empty)
            Click(Child(Of ToolStripMenuItem)(ctl, "DefaultLayoutToolStripMenuItem"))
            Assert.Equal(1, resets)
            Dim defaults As String() = Names(strip)
            ' The reset order starts with FileNew and ends with Update.
            Assert.Equal({"FileNew", "Update"}, {defaults.First(), defaults.Last()})
            ' Sorted comparison: a reset keeps exactly the designed set of items, with none lost
            ' and none duplicated.
            Assert.Equal(designed.OrderBy(Function(n) n), defaults.OrderBy(Function(n) n))
        End Using
    End Sub

    <Fact>
    Public Sub LoadLayoutWithNothingSavedOrAGoneNameKeepsEveryButton()
        Dim ctl As New Tool()
        Using host As Form = Site(ctl)
            Dim strip As ToolStrip = Child(Of ToolStrip)(ctl, "ToolStripMain")
            Dim designed As String() = Names(strip)
            Dim withGone As New Specialized.StringCollection()
            withGone.AddRange(designed)
            withGone.Insert(1, "Gone")      ' Saved by a version that had a button no longer here.
            ' Three saved values are tried: Nothing, an empty list, and the designed names with an
            ' unknown name inserted at index 1. In each case the strip must keep its designed
            ' order, so the unknown name is skipped without dropping or moving a real button.
            For Each saved As Specialized.StringCollection In {Nothing, New Specialized.StringCollection(), withGone}
                Settings()("ToolbarItems") = saved
                ctl.LoadLayout()
                Assert.Equal(designed, Names(strip))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SwitchImagesAndBackupStatusGiveEveryButtonItsImage()
        Dim ctl As New Tool()
        Using host As Form = Site(ctl)
            Dim strip As ToolStrip = Child(Of ToolStrip)(ctl, "ToolStripMain")
            Dim backups As ToolStripSplitButton = Child(Of ToolStripSplitButton)(ctl, "FileBackups")
            ' Both image sets are checked, and backup status is checked under each of them.
            For Each modern As Boolean In {True, False}
                ctl.SwitchImages(modern)
                For Each item As ToolStripItem In strip.Items
                    ' Separators have no image; the item name is passed as the failure message.
                    If Not TypeOf item Is ToolStripSeparator Then Assert.True(item.Image IsNot Nothing, item.Name)
                Next
                For Each enabled As Boolean In {True, False}
                    ' The image is cleared before each call, so the assertion proves
                    ' SetBackupStatus itself assigned one.
                    backups.Image = Nothing
                    ctl.SetBackupStatus(enabled)
                    Assert.NotNull(backups.Image)
                    ' The menu text names the opposite action: with backups enabled, the item
                    ' offers to disable them.
                    Assert.Equal(If(enabled, "Disable Backups", "Enable Backups"), Child(Of ToolStripMenuItem)(ctl, "EnableBackups").Text)
                Next
            Next
        End Using
    End Sub

    <Fact>
    Public Sub GetDisplayFontReturnsTheFontChosenInTheDialog()
        Dim ctl As New Tool()
        ' PressingOk accepts the font dialog unchanged, as a user would, so the returned values
        ' show what the dialog started with.
        Using host As Form = Site(ctl), dialogs As IDisposable = PressingOk()
            Dim name As String = SystemFonts.DefaultFont.Name
            Dim size As Single = 14
            Dim bold As Boolean = True
            ' Name, size and bold are passed in and read back afterwards.
            Assert.True(ctl.GetDisplayFont(name, size, bold))
            Assert.Equal(SystemFonts.DefaultFont.Name, name)
            Assert.Equal(14, size)
            Assert.False(bold)      ' The dialog starts regular, whatever bold was.
        End Using
    End Sub

    <Fact>
    Public Sub CheckForUpdatesComparesTheServedVersionAndEnablesUpdate()
        Dim ctl As New Tool()
        Using host As Form = Site(ctl), server As New UpdateServer(), dialogs As IDisposable = PressingOk()
            Dim update As ToolStripButton = Child(Of ToolStripButton)(ctl, "Update")
            ' The server holds minor version 6, revision 3.
            Assert.True(ctl.CheckForUpdates(6, 2))
            Assert.True(update.Enabled)
            Assert.True(ctl.CheckForUpdates(5, 9))
            Assert.False(ctl.CheckForUpdates(6, 3))
            Assert.False(update.Enabled)
            Assert.False(ctl.CheckForUpdates(7, 0))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateButtonShowsTheServedChangesAndRaisesUpdateOnOk()
        Dim ctl As New Tool()
        Dim events As New List(Of String)
        AddHandler ctl.UpdateButtonClicked, Sub() events.Add("Update")
        Using host As Form = SiteWide(ctl), server As New UpdateServer(), dialogs As IDisposable = PressingOk()
            ' The expected text is read straight from the folder the server runs in, so the
            ' comparison checks that the control returns the served file unchanged.
            Dim served As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "update-server", "changes.txt"))
            Assert.Equal(served, ctl.GetWebChangesFile())
            ' This call enables Update; a disabled button would ignore the click below.
            Assert.True(ctl.CheckForUpdates(6, 2))
            ' The click shows the changes dialog, PressingOk accepts it, and only then is
            ' UpdateButtonClicked raised, once.
            Click(Child(Of ToolStripButton)(ctl, "Update"))
            Assert.Equal({"Update"}, events)
        End Using
    End Sub

End Class
