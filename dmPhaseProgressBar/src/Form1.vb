' Builds a seven-phase progress bar when the form is constructed and moves a blinking marker when
' the bar is clicked. The constructor adds phases from "Entry" to "Retire" in that order, and each
' uses the same fonts, text colors and back colors. Only the selected border color differs from
' phase to phase. The click handler shows the bar's SelectedIndex in a text box, clears blinking
' on every phase, then makes the phase after the selected one blink. It indexes Phases from 1 to
' Count.
Imports evraTro

Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Layout is suspended while the phases are added and resumed at the end. PhaseProgressBar1
        ' can only be used after InitializeComponent has created it.
        SuspendLayout()
        Me.PhaseProgressBar1.clearPolygons()
        ' The first byte of each hex ARGB literal is alpha. FF is opaque, so the font colors are
        ' solid. 78 is 120 of 255, so the back colors are partly see-through.
        Dim item As New PhaseProgressBarItem
        item.Text = "Entry"
        item.Font = New System.Drawing.Font("Arial", 10, FontStyle.Regular)
        item.Font_Selected = New System.Drawing.Font("Arial", 12, FontStyle.Bold)
        item.FontColor = Color.FromArgb(&HFF000000)
        item.FontColor_Selected = Color.FromArgb(&HFF0000FF)
        item.BackColor = Color.FromArgb(&H78FFFFCC)
        item.BackColor_Selected = Color.FromArgb(&H78FFFF00)
        item.BorderColor = Color.Black
        item.BorderColor_Selected = Color.BlueViolet
        Me.PhaseProgressBar1.AddPhase(item)

        ' A new PhaseProgressBarItem is built for each phase rather than editing the one just
        ' added. The variable is reused only as a holder.
        item = New PhaseProgressBarItem
        item.Text = "Negotiate"
        item.Font = New System.Drawing.Font("Arial", 10, FontStyle.Regular)
        item.Font_Selected = New System.Drawing.Font("Arial", 12, FontStyle.Bold)
        item.FontColor = Color.FromArgb(&HFF000000)
        item.FontColor_Selected = Color.FromArgb(&HFF0000FF)
        item.BackColor = Color.FromArgb(&H78FFFFCC)
        item.BackColor_Selected = Color.FromArgb(&H78FFFF00)
        item.BorderColor = Color.Black
        item.BorderColor_Selected = Color.Blue
        Me.PhaseProgressBar1.AddPhase(item)

        item = New PhaseProgressBarItem
        item.Text = "Design"
        item.Font = New System.Drawing.Font("Arial", 10, FontStyle.Regular)
        item.Font_Selected = New System.Drawing.Font("Arial", 12, FontStyle.Bold)
        item.FontColor = Color.FromArgb(&HFF000000)
        item.FontColor_Selected = Color.FromArgb(&HFF0000FF)
        item.BackColor = Color.FromArgb(&H78FFFFCC)
        item.BackColor_Selected = Color.FromArgb(&H78FFFF00)
        item.BorderColor = Color.Black
        item.BorderColor_Selected = Color.Chocolate
        Me.PhaseProgressBar1.AddPhase(item)

        item = New PhaseProgressBarItem
        item.Text = "Develop"
        item.Font = New System.Drawing.Font("Arial", 10, FontStyle.Regular)
        item.Font_Selected = New System.Drawing.Font("Arial", 12, FontStyle.Bold)
        item.FontColor = Color.FromArgb(&HFF000000)
        item.FontColor_Selected = Color.FromArgb(&HFF0000FF)
        item.BackColor = Color.FromArgb(&H78FFFFCC)
        item.BackColor_Selected = Color.FromArgb(&H78FFFF00)
        item.BorderColor = Color.Black
        item.BorderColor_Selected = Color.Goldenrod
        Me.PhaseProgressBar1.AddPhase(item)

        item = New PhaseProgressBarItem
        item.Text = "Test"
        item.Font = New System.Drawing.Font("Arial", 10, FontStyle.Regular)
        item.Font_Selected = New System.Drawing.Font("Arial", 12, FontStyle.Bold)
        item.FontColor = Color.FromArgb(&HFF000000)
        item.FontColor_Selected = Color.FromArgb(&HFF0000FF)
        item.BackColor = Color.FromArgb(&H78FFFFCC)
        item.BackColor_Selected = Color.FromArgb(&H78FFFF00)
        item.BorderColor = Color.Black
        item.BorderColor_Selected = Color.DodgerBlue
        Me.PhaseProgressBar1.AddPhase(item)

        item = New PhaseProgressBarItem
        item.Text = "Release"
        item.Font = New System.Drawing.Font("Arial", 10, FontStyle.Regular)
        item.Font_Selected = New System.Drawing.Font("Arial", 12, FontStyle.Bold)
        item.FontColor = Color.FromArgb(&HFF000000)
        item.FontColor_Selected = Color.FromArgb(&HFF0000FF)
        item.BackColor = Color.FromArgb(&H78FFFFCC)
        item.BackColor_Selected = Color.FromArgb(&H78FFFF00)
        item.BorderColor = Color.Black
        item.BorderColor_Selected = Color.IndianRed
        Me.PhaseProgressBar1.AddPhase(item)

        item = New PhaseProgressBarItem
        item.Text = "Retire"
        item.Font = New System.Drawing.Font("Arial", 10, FontStyle.Regular)
        item.Font_Selected = New System.Drawing.Font("Arial", 12, FontStyle.Bold)
        item.FontColor = Color.FromArgb(&HFF000000)
        item.FontColor_Selected = Color.FromArgb(&HFF0000FF)
        item.BackColor = Color.FromArgb(&H78FFFFCC)
        item.BackColor_Selected = Color.FromArgb(&H78FFFF00)
        item.BorderColor = Color.Black
        item.BorderColor_Selected = Color.SeaShell
        Me.PhaseProgressBar1.AddPhase(item)


        ' Pairs with SuspendLayout above, and must stay after the last AddPhase.
        ResumeLayout()

    End Sub

    Private Sub PhaseProgressBar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PhaseProgressBar1.Click

        ' Shown as plain text, using the same numbering the loop below uses for Phases.
        Me.txtSelectedIndex.Text = PhaseProgressBar1.SelectedIndex.ToString

        ' Clears every blink flag first, so that at most one phase blinks after the click.
        For i As Integer = 1 To Me.PhaseProgressBar1.Phases.Count
            Me.PhaseProgressBar1.Phases(i).IsBlinking = False
        Next
        ' When the last phase is selected there is no next phase, so none blinks. With seven
        ' phases, selecting 3 makes phase 4 blink, while selecting 7 leaves all of them still.
        If (Me.PhaseProgressBar1.SelectedIndex <> Me.PhaseProgressBar1.Phases.Count) Then
            Me.PhaseProgressBar1.Phases(Me.PhaseProgressBar1.SelectedIndex + 1).IsBlinking = True
        End If


        ' Asks the form to repaint after the blink flags have changed.
        Me.Invalidate()

    End Sub


End Class
