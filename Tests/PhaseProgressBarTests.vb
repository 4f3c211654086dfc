Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives a PhaseProgressBar as a window does: paints it and clicks it with the pointer placed.
''' </summary>
Friend Module Drive

    ''' <summary>
    ''' Rendering into a throwaway bitmap runs the bar's painting without a window, and the tests
    ''' read PolyPoints only after this call.
    ''' </summary>
    Public Sub Paint(ByVal bar As PhaseProgressBar)
        bar.DrawToBitmap(New Bitmap(bar.Width, bar.Height), New Rectangle(0, 0, bar.Width, bar.Height))
    End Sub

    ''' <summary>
    ''' Hosts the bar in a visible form 40 px wider than the bar and pumps messages before any
    ''' click. The caller disposes the form through Using.
    ''' </summary>
    Public Function Shown(ByVal bar As PhaseProgressBar) As Form
        Dim host As New Form With {.Width = bar.Width + 40}
        host.Controls.Add(bar)
        host.Show()
        Application.DoEvents()
        Return host
    End Function

    ''' <summary>
    ''' OnClick is protected, so it is invoked through reflection. Its EventArgs carry no location,
    ''' so the real screen pointer is moved over the point first. Tests share that pointer, which is
    ''' why parallel runs are turned off.
    ''' </summary>
    Public Sub ClickAt(ByVal bar As PhaseProgressBar, ByVal x As Integer, ByVal y As Integer)
        Cursor.Position = bar.PointToScreen(New Point(x, y))
        Application.DoEvents()
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(bar, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Clicks the average of the six vertices. A middle phase from x 80 to 160 has X values 80,
    ''' 160, 175, 160, 80 and 95, which average to 125.
    ''' </summary>
    Public Sub ClickOn(ByVal bar As PhaseProgressBar, ByVal phase As Integer)
        Dim outline As Point() = bar.Phases(phase).PolyPoints
        ClickAt(bar, CInt(outline.Average(Function(p) p.X)), CInt(outline.Average(Function(p) p.Y)))
    End Sub

End Module

Public Class PhaseProgressBarTests

    <Fact()> Public Sub PaintLaysThePhasesInOrderAcrossTheWholeWidth()
        Dim bar As New PhaseProgressBar With {.Size = New Size(600, 30)}

        For Each width As Integer In {600, 900}
            bar.Width = width
            Paint(bar)
            Dim left As Integer = 0
            ' Each phase starts at the previous top-right corner. Its points run top-left,
            ' top-right, tip, bottom-right, bottom-left and notch, and the last phase has no tip
            ' while the first has no notch.
            For k As Integer = 1 To 7
                Dim outline As Point() = bar.Phases(k).PolyPoints
                Assert.Equal("Phase " & k, bar.Phases(k).Text)
                Assert.Equal(left, outline(0).X)
                Assert.Equal({0, 0, 15, 30, 30, 15}, outline.Select(Function(p) p.Y))
                Assert.Equal(outline(1).X + If(k < 7, 15, 0), outline(2).X)
                Assert.Equal(outline(0).X + If(k > 1, 15, 0), outline(5).X)
                left = outline(1).X
            Next
            Assert.InRange(left, width - 4, width + 4)
        Next
    End Sub

    <Fact()> Public Sub ClickSelectsThePhaseUnderThePointerAlone()
        Dim bar As New PhaseProgressBar With {.Size = New Size(600, 30)}
        Dim clicks As Integer = 0
        AddHandler bar.Click, Sub() clicks += 1

        Using Shown(bar)
            Paint(bar)
            ClickOn(bar, 3)
            Assert.Equal(3, bar.SelectedIndex)
            For k As Integer = 1 To 7
                Assert.Equal(k = 3, bar.Phases(k).IsSelected)
            Next

            ' x = 0 is the first phase's left side, outside every outline.
            ClickAt(bar, 0, 15)
            ' A click outside every phase keeps SelectedIndex at 3 but clears IsSelected
            ' everywhere, and Click fires for both clicks.
            Assert.Equal(3, bar.SelectedIndex)
            For k As Integer = 1 To 7
                Assert.False(bar.Phases(k).IsSelected)
            Next
            Assert.Equal(2, clicks)
        End Using
    End Sub

    <Fact()> Public Sub ClickOnAPointSelectsThePhaseItEnds()
        Dim bar As New PhaseProgressBar With {.Size = New Size(600, 30)}

        Using Shown(bar)
            Paint(bar)
            ' At mid-height, phase 3's tip reaches 15 px past its corner, so 7 px past the corner
            ' is still inside phase 3.
            ClickAt(bar, bar.Phases(3).PolyPoints(1).X + 7, 15)
            Assert.Equal(3, bar.SelectedIndex)
            ' The selected font moves the outlines. Above the point's upper side lies the notch of
            ' phase 4.
            Paint(bar)
            ' Two pixels from the top, the tip reaches only 2 px past the corner, and phase 4's
            ' notch edge is at the same x. A point at the corner plus 7 therefore lies inside
            ' phase 4.
            ClickAt(bar, bar.Phases(3).PolyPoints(1).X + 7, 2)
            Assert.Equal(4, bar.SelectedIndex)
        End Using
    End Sub

    <Fact()> Public Sub BlinkingPhaseAlternatesEveryCycle()
        Dim bar As New PhaseProgressBar
        bar.Phases(2).IsBlinking = True
        bar.CycleSpeed = 20
        bar.CycleSpeed = 0
        ' Only the last value set is kept.
        Assert.Equal(0, bar.CycleSpeed)

        Dim flips As Integer = 0
        Dim lastState As Boolean = False
        Dim untilTime As Date = Now.AddMilliseconds(300)
        Do While Now < untilTime
            Application.DoEvents()
            If bar.Phases(2).BlinkState <> lastState Then flips += 1
            lastState = bar.Phases(2).BlinkState
            Assert.False(bar.Phases(1).BlinkState)
        Loop
        ' Between 3 and 30 flips in 300 ms means one flip every 10 to 100 ms.
        Assert.InRange(flips, 3, 30)
    End Sub

    <Fact()> Public Sub PhasesAreClearedAddedAndReplaced()
        Dim bar As New PhaseProgressBar With {.Size = New Size(400, 30), .PointLength = 25}
        Dim first As New PhaseProgressBarItem With {.Text = "One"}
        Dim second As New PhaseProgressBarItem With {.Text = "Two"}

        bar.clearPolygons()
        Paint(bar)
        bar.AddPhase(first)
        bar.AddPhase(second)
        Paint(bar)
        Assert.Equal(0, first.PolyPoints(0).X)
        ' PointLength 25 makes the first phase's tip 25 px long.
        Assert.Equal(first.PolyPoints(1).X + 25, first.PolyPoints(2).X)
        Assert.Equal(first.PolyPoints(1).X, second.PolyPoints(0).X)
        Assert.InRange(second.PolyPoints(1).X, 398, 402)

        Dim replacement As New Collection
        replacement.Add(second)
        ' A Collection replaces the phases. The sole phase is both first and last, so it has no
        ' tip or notch.
        bar.Phases = replacement
        Paint(bar)
        Assert.Equal({0, 400, 400, 400, 0, 0}, second.PolyPoints.Select(Function(p) p.X))
    End Sub

    <Fact()> Public Sub CurrentLooksPreferSelectionAndBlinkOnlyTheColors()
        Dim item As New PhaseProgressBarItem With {.BlinkState = True}
        ' The normal colors show here because IsBlinking is still off.
        Assert.Equal(item.BackColor, item.CurrentBackColor)

        item.IsBlinking = True
        ' Blinking with BlinkState on shows the selected colors but keeps the normal font.
        Assert.Equal(item.BackColor_Selected, item.CurrentBackColor)
        Assert.Equal(item.BorderColor_Selected, item.CurrentBorderColor)
        Assert.Equal(item.FontColor_Selected, item.CurrentFontColor)
        Assert.Same(item.Font, item.CurrentFont)

        item.BlinkState = False
        Assert.Equal(item.FontColor, item.CurrentFontColor)
        ' With the blink off, IsSelected brings back every selected look, including Font_Selected.
        item.IsSelected = True
        Assert.Equal(item.BackColor_Selected, item.CurrentBackColor)
        Assert.Equal(item.BorderColor_Selected, item.CurrentBorderColor)
        Assert.Equal(item.FontColor_Selected, item.CurrentFontColor)
        Assert.Same(item.Font_Selected, item.CurrentFont)
    End Sub

End Class
