Imports Xunit

''' <summary>007: the report toolbar's buttons and views (P1).</summary>
Public Class ReportToolbarTests
    Implements IDisposable

    ''' <summary>
    ''' Fields initialise in order: the toolbar is sited as soon as it exists, and the list
    ''' collecting names follows.
    ''' </summary>
    Private ReadOnly bar As New InteropReportToolbar.InteropReportToolbar()
    Private ReadOnly host As Form = Site(bar)
    Private ReadOnly clicked As New List(Of String)

    Public Sub New()
        ' Every ButtonClicked name is recorded in the order it arrives, which
        ' EveryButtonReportsItsName checks.
        AddHandler bar.ButtonClicked, Sub(name As String) clicked.Add(name)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    ''' <summary>A mouse click on the button, as the toolbar's window receives it.</summary>
    Private Sub Click(ByVal name As String)
        ' The move comes first so the strip has the button under the pointer when down and up
        ' arrive at its centre.
        Dim strip As ToolStrip = Child(Of ToolStrip)(bar, "ToolStripMain")
        Dim box As Rectangle = Child(Of ToolStripButton)(bar, name).Bounds
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, box.X + box.Width \ 2, box.Y + box.Height \ 2, 0)
        Raise(strip, "OnMouseMove", e)
        Raise(strip, "OnMouseDown", e)
        Raise(strip, "OnMouseUp", e)
    End Sub

    Private Function CheckedViews() As String
        ' The checked view names are joined in a fixed order, giving "" when no view is checked.
        Return String.Join(",", {"btnErrors", "btnStats", "btnReferences"}.Where(Function(n) bar.ButtonChecked(n)))
    End Function

    <Fact>
    Public Sub ViewButtonsKeepOneViewCheckedAndSetTheMode()
        Assert.Equal("btnErrors", CheckedViews())
        Assert.Equal(0, bar.Mode)
        Assert.True(bar.ErrorMode)

        Click("btnStats")
        Assert.Equal("btnStats", CheckedViews())
        Assert.Equal(1, bar.Mode)
        Assert.False(bar.ErrorMode)
        ' In the statistics view the Sort button is disabled.
        Assert.False(Child(Of ToolStripButton)(bar, "btnSort").Enabled)

        Click("btnReferences")
        ' Clicking the view that is already checked leaves it checked rather than unchecking it.
        Click("btnReferences")
        Assert.Equal("btnReferences", CheckedViews())
        Assert.Equal(2, bar.Mode)

        ' A host checking a view switches it the same way; unchecking leaves the mode alone.
        bar.ButtonChecked("btnErrors") = True
        Assert.Equal("btnErrors", CheckedViews())
        Assert.True(Child(Of ToolStripButton)(bar, "btnSort").Enabled)
        bar.ButtonChecked("btnErrors") = False
        Assert.Equal("", CheckedViews())
        ' Unchecking leaves Mode at the 0 the errors view set, even with no view checked.
        Assert.Equal(0, bar.Mode)
    End Sub

    <Fact>
    Public Sub EveryButtonReportsItsName()
        For Each name As String In {"btnClose", "btnProperties", "btnPrint", "btnSave", "btnRefresh", "btnSort", "btnErrors", "btnStats", "btnReferences"}
            Click(name)
        Next
        ' All nine buttons, the three views included, report through the same event in click
        ' order.
        Assert.Equal({"btnClose", "btnProperties", "btnPrint", "btnSave", "btnRefresh", "btnSort", "btnErrors", "btnStats", "btnReferences"}, clicked)
        ' Names that are no button read as unchecked.
        Assert.False(bar.ButtonChecked("Separator"))
    End Sub

End Class
