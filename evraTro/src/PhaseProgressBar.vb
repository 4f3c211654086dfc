''' <summary>
''' A control that draws an ordered list of phases as a row of arrow-shaped polygons, each holding
''' its text, and spreads them across its full width. Each paint first works out a shared centering
''' padding, then builds each phase's polygon, stores it on the item, fills and outlines it, and
''' writes its text. Clicks hit-test the mouse position against the polygons stored by the last
''' paint, so selection depends on a paint having run first. A timer toggles the blink state of
''' blinking items and repaints. All members share one 1-based Collection of items that are accessed
''' late-bound.
''' </summary>
<System.ComponentModel.DesignerCategory("Code")> _
Public Class PhaseProgressBar

#Region " Vars "

    ''' <summary>
    ''' Built at the end of the constructor; its Tick runs cycle_Tick, and it is enabled only if the
    ''' control is enabled at that point.
    ''' </summary>
    Private WithEvents cycle As Timer

    ''' <summary>
    ''' A VB Collection is 1-based, so every loop runs from 1 to Count. Items come back as Object
    ''' and their members are called late-bound, so each stored item must expose Text, CurrentFont,
    ''' PolyPoints, IsSelected and the other members used here.
    ''' </summary>
    Private m_Phases As Collection
    ''' <summary>
    ''' Depth in pixels of each arrow tip and of the matching notch in the next phase; it is added
    ''' to the width of every phase but the first.
    ''' </summary>
    Private m_PointLength As Integer = 15
    ''' <summary>
    ''' Padding added to each phase's width beyond its text; half of it goes before the text.
    ''' </summary>
    Private m_TextBuffer As Integer = 10
    ''' <summary>
    ''' Recomputed at the start of every paint as an equal share of the width left over after the
    ''' phases' natural widths.
    ''' </summary>
    Private m_TextBufferForCentering As Integer = 0
    ''' <summary>
    ''' OnClick writes the 1-based index of the clicked phase here; it stays 0 until a click lands
    ''' on a phase.
    ''' </summary>
    Private m_SelectedIndex As Integer = 0
    ''' <summary>
    ''' Copied into the timer interval at construction and by the CycleSpeed setter.
    ''' </summary>
    Private m_CycleSpeed As Integer = 500      'in milliseconds
    Private m_BorderStyle As Border3DStyle = Border3DStyle.Flat

#End Region

#Region " Methods "

    ''' <summary>
    ''' Appends the item as the next 1-based entry and always returns True. It does not repaint, so
    ''' the new phase appears on the next paint.
    ''' </summary>
    Public Function AddPhase(ByVal PhaseItem As PhaseProgressBarItem) As Boolean

        m_Phases.Add(PhaseItem)

        Return True

    End Function        'Adds an item to the phases collection.

#End Region

#Region " Properties "

    ''' <summary>
    ''' This is the collection of the phases in the progressbar.
    ''' </summary>
    Public Property Phases() As Collection
        Get
            Return m_Phases
        End Get
        Set(ByVal Value As Collection)
            ' Replacing the collection does not repaint, and the old items' stored polygons are no
            ' longer used for hit-testing.
            m_Phases = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the interval for the timer which controls 
    ''' whether a item blinks or not.
    ''' </summary>
    <System.ComponentModel.Category("Appearance")> _
    Public Property CycleSpeed() As Integer
        Get
            Return m_CycleSpeed
        End Get
        Set(ByVal Value As Integer)
            ' The value is always stored, but it reaches the timer only if the timer exists and
            ' the value is positive. A value set before the constructor creates the timer takes
            ' effect when the timer is built from m_CycleSpeed.
            m_CycleSpeed = Value
            If Not cycle Is Nothing AndAlso Value > 0 Then
                cycle.Interval = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the selected index of the phases array
    ''' </summary>
    Public Property SelectedIndex() As Integer
        Get
            Return m_SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            ' Not validated, and setting it neither changes any item's IsSelected flag nor
            ' repaints.
            m_SelectedIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the buffer for between the text and phases
    ''' </summary>
    <System.ComponentModel.Category("Appearance")> _
    Public Property TextBuffer() As Integer
        Get
            Return m_TextBuffer
        End Get
        Set(ByVal Value As Integer)
            ' No repaint; the new value affects widths and text positions from the next paint.
            m_TextBuffer = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the length of each point of a phase item.
    ''' </summary>
    <System.ComponentModel.Category("Appearance")> _
    Public Property PointLength() As Integer
        Get
            Return m_PointLength
        End Get
        Set(ByVal Value As Integer)
            ' No repaint; it changes tip depth, notch depth and phase widths from the next paint.
            m_PointLength = Value
        End Set
    End Property

    ''' <summary>
    ''' Get/Set the BorderStyle
    ''' </summary>
    <System.ComponentModel.Category("Appearance")> _
    Public Property BorderStyle() As Border3DStyle
        Get
            Return m_BorderStyle
        End Get
        Set(ByVal Value As Border3DStyle)
            ' Skips the repaint when the style is unchanged.
            If Value = m_BorderStyle Then
                Exit Property
            End If

            m_BorderStyle = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' This is the buffer which will be contained between texts for proper centering
    ''' </summary>
    Private Property TextBufferForCentering() As Integer
        Get
            Return m_TextBufferForCentering
        End Get
        Set(ByVal Value As Integer)
            ' Written only by DetermineTextCenterBuffer and read by DeterminePhasePoly and
            ' OnPaint.
            m_TextBufferForCentering = Value
        End Set
    End Property

#End Region

#Region " Functions "

    ''' <summary>
    ''' Empties the whole Phases collection, not only the stored polygons, always returns True and
    ''' does not repaint.
    ''' </summary>
    Public Function clearPolygons() As Boolean

        Me.Phases.Clear()

        Return True

    End Function

    ''' <summary>
    ''' Uses the current cursor position converted to client coordinates rather than anything in the
    ''' event arguments.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        Dim MousePoint As Point = Me.PointToClient(Control.MousePosition)
        Dim mouseX As Single = MousePoint.X
        Dim mouseY As Single = MousePoint.Y
        Dim rowNumber As Integer

        ' Every phase under the cursor is marked selected and all others cleared. A click outside
        ' every phase clears all IsSelected flags but leaves SelectedIndex unchanged. Every click
        ' repaints the control.
        For rowNumber = 1 To m_Phases.Count
            If pointInPolygon(mouseX, mouseY, rowNumber) Then
                ' If more than one polygon held the point, the highest-numbered one would be left
                ' as SelectedIndex.
                SelectedIndex = rowNumber
                m_Phases(rowNumber).IsSelected = True
            Else
                m_Phases(rowNumber).IsSelected = False
            End If
        Next
        Me.Invalidate()

        MyBase.OnClick(e)

    End Sub

    ''' <summary>
    ''' Even-odd ray test: counts how many polygon edges a horizontal ray from (Xin, Yin) crosses to
    ''' its left; an odd count means inside.
    ''' </summary>
    Private Function pointInPolygon(ByVal Xin As Single, ByVal Yin As Single, _
                                    ByVal ItemNumber As Integer) As Boolean

        Dim pointCounter As Integer
        Dim j As Integer
        Dim inside As Boolean = False
        pointCounter = 0
        j = 0
        Dim numPoints As Integer = UBound(m_Phases(ItemNumber).PolyPoints) + 1

        For pointCounter = 0 To numPoints - 1
            ' j is the vertex after pointCounter, wrapping from the last vertex back to 0, so the
            ' closing edge is tested too.
            j = j + 1

            If (j = numPoints) Then
                j = 0
            End If

            ' Half-open comparisons (one side <, the other >=) count a vertex lying exactly on the
            ' ray's line once. They also ensure the two Y values differ, so the division below
            ' cannot be by zero.
            If (((m_Phases(ItemNumber).PolyPoints(pointCounter).Y < Yin) And (m_Phases(ItemNumber).PolyPoints(j).Y >= Yin)) Or ((m_Phases(ItemNumber).PolyPoints(j).Y < Yin) And (m_Phases(ItemNumber).PolyPoints(pointCounter).Y >= Yin))) Then
                ' X where the edge meets the line y = Yin. For an edge from (0,0) to (10,10) and a
                ' point (8,5): 0 + (5-0)/(10-0)*(10-0) = 5, which is less than 8, so the flag
                ' toggles.
                If (m_Phases(ItemNumber).PolyPoints(pointCounter).X + (Yin - m_Phases(ItemNumber).PolyPoints(pointCounter).Y) / _
                    (m_Phases(ItemNumber).PolyPoints(j).Y - _
                    m_Phases(ItemNumber).PolyPoints(pointCounter).Y) * (m_Phases(ItemNumber).PolyPoints(j).X - _
                    m_Phases(ItemNumber).PolyPoints(pointCounter).X) < Xin) Then
                    inside = Not inside
                End If
            End If
        Next

        Return inside
    End Function

    ''' <summary>
    ''' Always returns True. With no phases it leaves the previous padding untouched.
    ''' </summary>
    Private Function DetermineTextCenterBuffer(ByVal g As Graphics) As Boolean
        Dim meMaxWidth As Single = Me.Width
        Dim curTotalWidth As Single = 0
        Dim sizeCalculated As SizeF
        Dim rowNumber As Integer

        For rowNumber = 1 To m_Phases.Count
            ' Measured with the current font, which can differ for a selected item, so the widths
            ' are recomputed on every paint.
            sizeCalculated = g.MeasureString(m_Phases(rowNumber).Text, _
                                             m_Phases(rowNumber).CurrentFont)

            ' The sum matches DeterminePhasePoly: text + TextBuffer + 2 for each phase, plus
            ' PointLength for every phase but the first.
            If rowNumber = 1 And m_Phases.Count = rowNumber Then    '1 phases

                curTotalWidth += sizeCalculated.Width + TextBuffer + 2

            ElseIf rowNumber = m_Phases.Count Then                  'last row of phases

                curTotalWidth += sizeCalculated.Width + TextBuffer + PointLength + 2

            ElseIf rowNumber = 1 Then                               'first row of phases

                curTotalWidth += sizeCalculated.Width + TextBuffer + 2

            Else                                                    'any other row in phases

                curTotalWidth += sizeCalculated.Width + TextBuffer + PointLength + 2

            End If

        Next

        If m_Phases.Count > 0 Then
            ' For example, width 700 and seven 50-pixel texts with TextBuffer 10 and PointLength
            ' 15 give 62 + 6*77 = 524. The padding is then (700-524)/7 = 25.14, rounded to 25.
            ' Texts wider than the control give a negative padding that shrinks every phase.
            Me.TextBufferForCentering = CInt((meMaxWidth - curTotalWidth) / m_Phases.Count)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds the six-point outline of a phase, point 0 at its top left. Phases lie left to right
    ''' from x = 0, each as wide as DetermineTextCenterBuffer counts it plus TextBufferForCentering.
    ''' Every phase but the last ends in a point PointLength long that reaches into the next one,
    ''' and every phase but the first has a notch PointLength deep where that point sits.
    ''' </summary>
    Private Function DeterminePhasePoly(ByVal g As Graphics, ByVal rowNumber As Integer) As Point()
        Dim startX As Single = 0
        Dim endX As Single = 0
        Dim notchLength As Integer = 0
        Dim tipLength As Integer = 0
        ' Integer half height; the tip and notch apexes sit here.
        Dim midY As Integer = CInt(Me.Height / 2)
        Dim itemNumber As Integer

        ' Re-measures every phase up to rowNumber, so startX ends at the left edge of rowNumber.
        ' In the example above, phase 1 spans 0 to 87 and phase 2 spans 87 to 189.
        For itemNumber = 1 To rowNumber
            startX = endX
            endX += g.MeasureString(m_Phases(itemNumber).Text, m_Phases(itemNumber).CurrentFont).Width _
                    + TextBuffer + 2 + TextBufferForCentering
            If itemNumber > 1 Then
                endX += PointLength
            End If
        Next

        If rowNumber > 1 Then
            notchLength = PointLength
        End If
        ' The last phase gets no tip, so its right edge is flat and ends near the control's width.
        If rowNumber < m_Phases.Count Then
            tipLength = PointLength
        End If

        ' The points run clockwise: top left, top right, tip, bottom right, bottom left, notch.
        ' When the tip or notch length is 0, that point lies on a straight vertical edge.
        Return New Point() {New Point(CInt(startX), 0), New Point(CInt(endX), 0), _
                            New Point(CInt(endX) + tipLength, midY), New Point(CInt(endX), Me.Height), _
                            New Point(CInt(startX), Me.Height), New Point(CInt(startX) + notchLength, midY)}
    End Function

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Dim brush As SolidBrush
        Dim brushF As SolidBrush
        Dim fnt As Font
        Dim strToDraw As String
        Dim pen As Pen
        Dim textX As Single = 0
        Dim textY As Single = 0
        Dim meColor As Color
        Dim rowNumber As Integer

        ' Must come before DeterminePhasePoly, which reads TextBufferForCentering.
        DetermineTextCenterBuffer(g)                       'calculate the text centering

        ControlPaint.DrawBorder3D(g, ClientRectangle, BorderStyle)             'draw the border around the container

        ' Painting runs from last to first, so each earlier phase's 2-pixel border is drawn over
        ' the edge it shares with the next phase.
        For rowNumber = m_Phases.Count To 1 Step -1

            meColor = m_Phases(rowNumber).CurrentBorderColor
            pen = New Pen(meColor, 2)                           'a pen for the border
            brushF = New SolidBrush(m_Phases(rowNumber).CurrentFontColor)   'get the current brush(font color)
            brush = New SolidBrush(m_Phases(rowNumber).CurrentBackColor)    'get the current brush(background color)
            fnt = m_Phases(rowNumber).CurrentFont                           'get the current font
            strToDraw = m_Phases(rowNumber).Text

            ' Stored on the item because OnClick hit-tests against it.
            m_Phases(rowNumber).PolyPoints = DeterminePhasePoly(g, rowNumber)  'create the polygon

            g.FillPolygon(brush, m_Phases(rowNumber).PolyPoints)               'fill the polygon
            g.DrawPolygon(pen, m_Phases(rowNumber).PolyPoints)                 'draw the polygons border

            ' The text starts after half the padding, shifted right by PointLength when the phase
            ' has a notch and by PointLength/3 when it has a tip. Vertically it is centered on the
            ' font height.
            If rowNumber = m_Phases.Count And rowNumber = 1 Then

                textX = m_Phases(rowNumber).PolyPoints(0).X + TextBuffer / 2 + TextBufferForCentering / 2
                textY = (Me.Height - fnt.Height) / 2

            ElseIf rowNumber = m_Phases.Count Then

                textX = m_Phases(rowNumber).PolyPoints(0).X + TextBuffer / 2 + TextBufferForCentering / 2 + PointLength
                textY = (Me.Height - fnt.Height) / 2

            ElseIf rowNumber = 1 Then

                textX = m_Phases(rowNumber).PolyPoints(0).X + TextBuffer / 2 + TextBufferForCentering / 2 + PointLength / 3
                textY = (Me.Height - fnt.Height) / 2

            Else

                textX = m_Phases(rowNumber).PolyPoints(0).X + TextBuffer / 2 + TextBufferForCentering / 2 + PointLength + PointLength / 3
                textY = (Me.Height - fnt.Height) / 2

            End If

            g.DrawString(strToDraw, fnt, brushF, textX, textY)   'Draw the current phases text
            ' The pen and brushes are created per phase and disposed here; the font belongs to the
            ' item and is left alone.
            pen.Dispose()
            brushF.Dispose()
            brush.Dispose()

        Next

        MyBase.OnPaint(e)
    End Sub

#End Region

#Region " Constructors "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' User painting with double buffering, and all painting done in WM_PAINT, keeps the
        ' repaints from flickering. ResizeRedraw repaints on resize, so the centering is
        ' recomputed.
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.ResizeRedraw, True)

        'Add the default items for testing
        Dim aTestItem As PhaseProgressBarItem

        ' Must exist before any item is added, since AddPhase and every loop use it.
        m_Phases = New Collection

        Me.SuspendLayout()


        ' Seven identically styled default items, each with its own Font objects. clearPolygons
        ' followed by AddPhase replaces them.
        aTestItem = New PhaseProgressBarItem
        aTestItem.Text = "Phase 1"
        aTestItem.Font = New Font("Arial", 10, FontStyle.Regular)
        aTestItem.Font_Selected = New Font("Arial", 12, FontStyle.Bold)
        aTestItem.FontColor = Color.FromArgb(&HFF000000)
        aTestItem.FontColor_Selected = Color.FromArgb(&HFF0000FF)
        aTestItem.BackColor = Color.FromArgb(&H78FFFFCC)
        aTestItem.BackColor_Selected = Color.FromArgb(&H78FFFF00)
        aTestItem.BorderColor = Color.Black
        aTestItem.BorderColor_Selected = Color.DodgerBlue
        m_Phases.Add(aTestItem)

        aTestItem = New PhaseProgressBarItem
        aTestItem.Text = "Phase 2"
        aTestItem.Font = New Font("Arial", 10, FontStyle.Regular)
        aTestItem.Font_Selected = New Font("Arial", 12, FontStyle.Bold)
        aTestItem.FontColor = Color.FromArgb(&HFF000000)
        aTestItem.FontColor_Selected = Color.FromArgb(&HFF0000FF)
        aTestItem.BackColor = Color.FromArgb(&H78FFFFCC)
        aTestItem.BackColor_Selected = Color.FromArgb(&H78FFFF00)
        aTestItem.BorderColor = Color.Black
        aTestItem.BorderColor_Selected = Color.DodgerBlue
        m_Phases.Add(aTestItem)

        aTestItem = New PhaseProgressBarItem
        aTestItem.Text = "Phase 3"
        aTestItem.Font = New Font("Arial", 10, FontStyle.Regular)
        aTestItem.Font_Selected = New Font("Arial", 12, FontStyle.Bold)
        aTestItem.FontColor = Color.FromArgb(&HFF000000)
        aTestItem.FontColor_Selected = Color.FromArgb(&HFF0000FF)
        aTestItem.BackColor = Color.FromArgb(&H78FFFFCC)
        aTestItem.BackColor_Selected = Color.FromArgb(&H78FFFF00)
        aTestItem.BorderColor = Color.Black
        aTestItem.BorderColor_Selected = Color.DodgerBlue
        m_Phases.Add(aTestItem)

        aTestItem = New PhaseProgressBarItem
        aTestItem.Text = "Phase 4"
        aTestItem.Font = New Font("Arial", 10, FontStyle.Regular)
        aTestItem.Font_Selected = New Font("Arial", 12, FontStyle.Bold)
        aTestItem.FontColor = Color.FromArgb(&HFF000000)
        aTestItem.FontColor_Selected = Color.FromArgb(&HFF0000FF)
        aTestItem.BackColor = Color.FromArgb(&H78FFFFCC)
        aTestItem.BackColor_Selected = Color.FromArgb(&H78FFFF00)
        aTestItem.BorderColor = Color.Black
        aTestItem.BorderColor_Selected = Color.DodgerBlue
        m_Phases.Add(aTestItem)

        aTestItem = New PhaseProgressBarItem
        aTestItem.Text = "Phase 5"
        aTestItem.Font = New Font("Arial", 10, FontStyle.Regular)
        aTestItem.Font_Selected = New Font("Arial", 12, FontStyle.Bold)
        aTestItem.FontColor = Color.FromArgb(&HFF000000)
        aTestItem.FontColor_Selected = Color.FromArgb(&HFF0000FF)
        aTestItem.BackColor = Color.FromArgb(&H78FFFFCC)
        aTestItem.BackColor_Selected = Color.FromArgb(&H78FFFF00)
        aTestItem.BorderColor = Color.Black
        aTestItem.BorderColor_Selected = Color.DodgerBlue
        m_Phases.Add(aTestItem)

        aTestItem = New PhaseProgressBarItem
        aTestItem.Text = "Phase 6"
        aTestItem.Font = New Font("Arial", 10, FontStyle.Regular)
        aTestItem.Font_Selected = New Font("Arial", 12, FontStyle.Bold)
        aTestItem.FontColor = Color.FromArgb(&HFF000000)
        aTestItem.FontColor_Selected = Color.FromArgb(&HFF0000FF)
        aTestItem.BackColor = Color.FromArgb(&H78FFFFCC)
        aTestItem.BackColor_Selected = Color.FromArgb(&H78FFFF00)
        aTestItem.BorderColor = Color.Black
        aTestItem.BorderColor_Selected = Color.DodgerBlue
        m_Phases.Add(aTestItem)

        aTestItem = New PhaseProgressBarItem
        aTestItem.Text = "Phase 7"
        aTestItem.Font = New Font("Arial", 10, FontStyle.Regular)
        aTestItem.Font_Selected = New Font("Arial", 12, FontStyle.Bold)
        aTestItem.FontColor = Color.FromArgb(&HFF000000)
        aTestItem.FontColor_Selected = Color.FromArgb(&HFF0000FF)
        aTestItem.BackColor = Color.FromArgb(&H78FFFFCC)
        aTestItem.BackColor_Selected = Color.FromArgb(&H78FFFF00)
        aTestItem.BorderColor = Color.Black
        aTestItem.BorderColor_Selected = Color.DodgerBlue
        m_Phases.Add(aTestItem)

        Me.ResumeLayout()

        ' Created after the items so that the first tick sees a populated collection.
        cycle = New Timer
        cycle.Interval = m_CycleSpeed
        cycle.Enabled = Me.Enabled

    End Sub

#End Region
   
#Region " Events "


    ''' <summary>
    ''' Flips BlinkState on each item marked blinking and repaints; if no item blinks, a tick causes
    ''' no repaint. Several Invalidate calls before the next paint are merged into one.
    ''' </summary>
    Private Sub cycle_Tick(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cycle.Tick
        Dim rowNumber As Integer

        For rowNumber = 1 To m_Phases.Count

            If m_Phases(rowNumber).IsBlinking Then ' Toggle the blinkstate
                m_Phases(rowNumber).BlinkState = Not m_Phases(rowNumber).BlinkState

                Invalidate() ' Redraw block
            End If

        Next

    End Sub

#End Region

End Class
