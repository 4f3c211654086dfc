' Stores the appearance of one item: its text, the polygon points it is drawn with, and a normal
' and a _Selected version of its font, text color, back color and border color. The read-only
' Current* properties pick one value from each pair, based on IsSelected, IsBlinking and
' BlinkState at the moment they are read. To make an item blink, a caller sets IsBlinking and then
' toggles BlinkState over time. The three Current* colors then alternate together, while
' CurrentFont follows IsSelected only.
Imports System
Imports System.ComponentModel
Imports System.Drawing

''' <summary>
''' One stage of the selvotia. The Current* properties give the font and colors to draw
''' with, picked from the normal and _Selected pairs.
''' </summary>
<Serializable()> Public Class PhaseProgressBarItem
    Private m_Text As String = ""
    Private m_IsSelected As Boolean = False
    Private m_IsBlinking As Boolean = False
    ''' <summary>
    ''' Has an effect only while m_IsBlinking is True. With blinking off, its value is ignored by
    ''' every Current* property.
    ''' </summary>
    Private m_BlinkState As Boolean = False
    Private m_Font As Font = New Font("Arial", 10)
    ''' <summary>
    ''' The selected font is larger than the normal one (12 against 10), so selecting an item
    ''' changes the size of its text as well as its color.
    ''' </summary>
    Private m_Font_Selected As Font = New Font("Arial", 12)
    Private m_FontColor As Color = Color.Black
    Private m_FontColor_Selected As Color = Color.Blue
    Private m_BackColor As Color = Color.FromArgb(&H78FFFFCC)
    Private m_BackColor_Selected As Color = Color.FromArgb(&H78FFFF00)
    Private m_BorderColor As Color = Color.Black
    Private m_BorderColor_Selected As Color = Color.Teal
    ''' <summary>
    ''' The six default points all lie on the line y = x, so they enclose no area until PolyPoints
    ''' is assigned.
    ''' </summary>
    Private m_PolyPoints As Point() = New Point() {New Point(0, 0), New Point(1, 1), New Point(2, 2), New Point(3, 3), New Point(4, 4), New Point(5, 5)}


    <CategoryAttribute("Appearance")> _
    Public Property BlinkState() As Boolean
        Get
            Return m_BlinkState
        End Get
        Set(ByVal Value As Boolean)
            m_BlinkState = Value
        End Set
    End Property

    ''' <summary>
    ''' Selection takes precedence over blinking. While this is True, every Current* property
    ''' returns the _Selected value whatever BlinkState holds.
    ''' </summary>
    <CategoryAttribute("Custom")> _
    Public Property IsSelected() As Boolean
        Get
            Return m_IsSelected
        End Get
        Set(ByVal Value As Boolean)
            m_IsSelected = Value
        End Set
    End Property

    <CategoryAttribute("Appearance")> _
    Public ReadOnly Property CurrentBorderColor() As Color
        Get
            ' Example: with IsSelected False and IsBlinking True, a BlinkState of True gives the
            ' selected border color and a BlinkState of False gives the normal one.
            If IsSelected Or (IsBlinking And BlinkState) Then
                Return m_BorderColor_Selected
            Else
                Return m_BorderColor
            End If
        End Get
    End Property

    <CategoryAttribute("Appearance")> _
    Public Property BorderColor_Selected() As Color
        Get
            Return m_BorderColor_Selected
        End Get
        Set(ByVal Value As Color)
            m_BorderColor_Selected = Value
        End Set
    End Property


    <CategoryAttribute("Appearance")> _
    Public Property BorderColor() As Color
        Get
            Return m_BorderColor
        End Get
        Set(ByVal Value As Color)
            m_BorderColor = Value
        End Set
    End Property


    <CategoryAttribute("Appearance")> _
    Public Property PolyPoints() As Point()
        Get
            Return m_PolyPoints
        End Get
        Set(ByVal Value As Point())
            ' The setter copies the elements into a new array of the same length. For a 3-point
            ' input, UBound gives 2, ReDim allocates indexes 0 to 2, and all 3 points are copied,
            ' so later edits to the caller's array do not reach this item. Passing Nothing makes
            ' UBound throw. The getter returns the stored array itself, so changes made through it
            ' do alter the item.
            ReDim m_PolyPoints(UBound(Value))
            Array.Copy(Value, m_PolyPoints, UBound(Value) + 1)
        End Set
    End Property

    <CategoryAttribute("Appearance")> _
    Public Property Text() As String
        Get
            Return m_Text
        End Get
        Set(ByVal Value As String)
            m_Text = Value
        End Set
    End Property

    <CategoryAttribute("Appearance")> _
    Public ReadOnly Property CurrentFontColor() As Color
        Get
            If IsSelected Or (IsBlinking And BlinkState) Then
                Return m_FontColor_Selected
            Else
                Return m_FontColor
            End If
        End Get
    End Property

    <CategoryAttribute("Appearance")> _
    Public Property FontColor_Selected() As Color
        Get
            Return m_FontColor_Selected
        End Get
        Set(ByVal Value As Color)
            m_FontColor_Selected = Value
        End Set
    End Property


    <CategoryAttribute("Appearance")> _
    Public Property FontColor() As Color
        Get
            Return m_FontColor
        End Get
        Set(ByVal Value As Color)
            m_FontColor = Value
        End Set
    End Property


    <CategoryAttribute("Appearance")> _
    Public Property IsBlinking() As Boolean
        Get
            Return m_IsBlinking
        End Get
        Set(ByVal Value As Boolean)
            m_IsBlinking = Value
        End Set
    End Property
    <CategoryAttribute("Appearance")> _
    Public ReadOnly Property CurrentFont() As Font
        Get

            ' Blinking is not checked here, so a blinking but unselected item keeps the normal
            ' font size and only its colors change.
            If IsSelected Then
                Return m_Font_Selected
            Else
                Return m_Font
            End If
        End Get
    End Property

    <CategoryAttribute("Appearance")> _
    Public Property Font_Selected() As Font
        Get
            Return m_Font_Selected
        End Get
        Set(ByVal Value As Font)
            ' The Font reference is stored as given. Items that are assigned the same Font share
            ' that one object.
            m_Font_Selected = Value
        End Set
    End Property

    <CategoryAttribute("Appearance")> _
    Public Property Font() As Font
        Get
            Return m_Font
        End Get
        Set(ByVal Value As Font)
            m_Font = Value
        End Set
    End Property

    <CategoryAttribute("Appearance")> _
    Public ReadOnly Property CurrentBackColor() As Color
        Get
            ' This uses the same condition as CurrentBorderColor and CurrentFontColor, so the
            ' back, border and text colors always switch to their _Selected values together.
            If IsSelected Or (IsBlinking And BlinkState) Then
                Return m_BackColor_Selected
            Else
                Return m_BackColor
            End If
        End Get
    End Property


    <CategoryAttribute("Appearance")> _
    Public Property BackColor_Selected() As Color
        Get
            Return m_BackColor_Selected
        End Get
        Set(ByVal Value As Color)
            m_BackColor_Selected = Value
        End Set
    End Property


    <CategoryAttribute("Appearance")> _
    Public Property BackColor() As Color
        Get
            Return m_BackColor
        End Get
        Set(ByVal Value As Color)
            m_BackColor = Value
        End Set
    End Property

End Class
