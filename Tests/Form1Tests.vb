Imports dmPhaseProgressBar

Public Class Form1Tests

    ''' <summary>
    ''' Form1 should show seven named phases and 0 as the starting index, and its bar should grow by
    ''' exactly the width the form gains.
    ''' </summary>
    <Fact()> Public Sub Form1OpensWithItsSevenPhasesAndIndexZero()
        Using form As New Form1
            form.Show()
            Application.DoEvents()
            Dim bar As PhaseProgressBar = form.Controls("PhaseProgressBar1")
            Dim texts As New List(Of String)
            For Each item As PhaseProgressBarItem In bar.Phases
                texts.Add(item.Text)
            Next
            Assert.Equal({"Entry", "Negotiate", "Design", "Develop", "Test", "Release", "Retire"}, texts)
            Assert.Equal("0", form.Controls("txtSelectedIndex").Text)

            Dim barWidth As Integer = bar.Width
            form.Width += 200
            Application.DoEvents()
            Assert.Equal(barWidth + 200, bar.Width)
            Paint(bar)
            ' Phases is indexed from 1, so phase 7 is the last. Its point 1, the top-right corner,
            ' should sit within 4 px of the widened bar's right edge.
            Dim lastOutline As Point() = bar.Phases(7).PolyPoints
            Assert.InRange(lastOutline(1).X, bar.Width - 4, bar.Width + 4)
        End Using
    End Sub

    <Fact()> Public Sub ClickOnAPhaseShowsItsNumberAndBlinksTheNext()
        Using form As New Form1
            form.Show()
            Application.DoEvents()
            Dim bar As PhaseProgressBar = form.Controls("PhaseProgressBar1")
            Dim box As Control = form.Controls("txtSelectedIndex")

            Paint(bar)
            ClickOn(bar, 3)
            Assert.Equal("3", box.Text)
            Assert.True(bar.Phases(3).IsSelected)
            ' After clicking phase 3, only the phase after it, phase 4, should blink.
            For k As Integer = 1 To 7
                Assert.Equal(k = 4, bar.Phases(k).IsBlinking)
            Next

            ' This repaint makes the outlines match the new selection. Phase 7 has no next phase,
            ' so after it is clicked nothing blinks.
            Paint(bar)
            ClickOn(bar, 7)
            Assert.Equal("7", box.Text)
            For k As Integer = 1 To 7
                Assert.False(bar.Phases(k).IsBlinking)
            Next
        End Using
    End Sub

End Class
