' Stand-in for the SunnyUI control library (not served by the package registry here): each
' control is the plain Windows Forms control it resembles, with only the members that
' NatClient's forms set or read. Styles only change the colours of open forms.
Imports System.ComponentModel

Public Enum UIStyle
    Custom = 0
    Blue = 1
    Green = 2
    Orange = 3
    Red = 4
    Gray = 5
End Enum

Public Enum UIDropDownStyle
    DropDown
    DropDownList
End Enum

Public Class UIForm
    Inherits Form

    Private _style As UIStyle = UIStyle.Blue

    ''' <summary>
    ''' The controls start below a 35-pixel title bar, as the designer files place them, and the
    ''' designer files scale from this font.
    ''' </summary>
    Public Sub New()
        Font = New Font("微软雅黑", 12.0!)
        Padding = New Padding(0, 35, 0, 0)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.FillRectangle(Brushes.SteelBlue, 0, 0, Width, Padding.Top)
        TextRenderer.DrawText(e.Graphics, Text, Font, New Point(8, 8), Color.White)
    End Sub

    ''' <summary>
    ''' Mono's menu font is 11 pt, where Windows' is 9 pt, and Mono paints a tool strip with a
    ''' Transparent BackColor black: the strips take 9 pt, so that their texts fit as on Windows, and
    ''' such a strip is given the form's colour.
    ''' </summary>
    Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        Dim ts = TryCast(e.Control, ToolStrip)
        If ts Is Nothing Then Return
        ts.Font = New Font(ts.Font.FontFamily, 9.0!)
        If ts.BackColor <> Color.Transparent Then Return
        ts.BackColor = BackColor
        AddHandler BackColorChanged, Sub() ts.BackColor = BackColor
    End Sub

    ''' <summary>
    ''' Kept but not applied: the designer files place every control in pixels for their own
    ''' font, which this machine may not have, so nothing is rescaled.
    ''' </summary>
    Public Shadows Property AutoScaleMode As AutoScaleMode

    Public Property ShowRadius As Boolean
    Public Property ShowShadow As Boolean
    Public Property TitleColor As Color

    Public Property Style As UIStyle
        Get
            Return _style
        End Get
        Set(value As UIStyle)
            _style = value
            If value <> UIStyle.Custom Then BackColor = UIStyleManager.StyleColor(value)
        End Set
    End Property
End Class

Public Class UIStyleManager
    Inherits Component

    Private _style As UIStyle

    Public Sub New()
    End Sub

    Public Sub New(container As IContainer)
        container.Add(Me)
    End Sub

    ''' <summary>
    ''' Setting it restyles every open UIForm.
    ''' </summary>
    Public Property Style As UIStyle
        Get
            Return _style
        End Get
        Set(value As UIStyle)
            _style = value
            For Each f In Application.OpenForms
                If TypeOf f Is UIForm Then CType(f, UIForm).Style = value
            Next
        End Set
    End Property

    Friend Shared Function StyleColor(s As UIStyle) As Color
        Select Case s
            Case UIStyle.Green : Return Color.FromArgb(235, 250, 240)
            Case UIStyle.Orange : Return Color.FromArgb(255, 245, 230)
            Case UIStyle.Red : Return Color.FromArgb(255, 238, 238)
            Case UIStyle.Gray : Return Color.FromArgb(240, 240, 240)
            Case Else : Return Color.FromArgb(235, 243, 255)
        End Select
    End Function
End Class

Public Class UIPanel
    Inherits Panel

    Public Property Radius As Integer
    Public Property RectSides As ToolStripStatusLabelBorderSides
End Class

''' <summary>
''' Its Padding alone, not the caption's height as well, sets where docked controls start.
''' </summary>
Public Class UIGroupBox
    Inherits GroupBox

    Public Overrides ReadOnly Property DisplayRectangle As Rectangle
        Get
            Return New Rectangle(Padding.Left, Padding.Top, Width - Padding.Horizontal, Height - Padding.Vertical)
        End Get
    End Property
End Class

''' <summary>
''' A panel with a title bar; a click on the title bar folds it to the bar or opens it again.
''' </summary>
Public Class UITitlePanel
    Inherits Panel

    Private _collapsed As Boolean
    Private _openHeight As Integer = 200

    Public Property ShowCollapse As Boolean

    Public Property Collapsed As Boolean
        Get
            Return _collapsed
        End Get
        Set(value As Boolean)
            If value = _collapsed Then Return
            If value Then _openHeight = Math.Max(Height, Padding.Top + 1)
            _collapsed = value
            Height = If(value, Padding.Top, _openHeight)
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.FillRectangle(Brushes.SteelBlue, 0, 0, Width, Padding.Top)
        TextRenderer.DrawText(e.Graphics, If(ShowCollapse, If(Collapsed, "▸ ", "▾ "), "") & Text, Font, New Point(6, 6), ForeColor)
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If ShowCollapse AndAlso e.Y < Padding.Top Then Collapsed = Not Collapsed
    End Sub
End Class

Public Class UILabel
    Inherits Label
End Class

Public Class UITextBox
    Inherits TextBox

    Public Enum UIEditType
        [String]
        [Integer]
        [Double]
    End Enum

    Public Property Type As UIEditType
    Public Property FillColor As Color
    Public Property Maximum As Double
    Public Property Minimum As Double
    Public Property HasMaximum As Boolean

    Public Property IntValue As Integer
        Get
            Return CInt(Val(Text))
        End Get
        Set(value As Integer)
            Text = value.ToString()
        End Set
    End Property

    Public Property DoubleValue As Double
        Get
            Return Val(Text)
        End Get
        Set(value As Double)
            Text = value.ToString()
        End Set
    End Property
End Class

Public Class UIComboBox
    Inherits ComboBox

    Public Property FillColor As Color
    Public Property TextAlignment As ContentAlignment

    Public Shadows Property DropDownStyle As UIDropDownStyle
        Get
            Return If(MyBase.DropDownStyle = ComboBoxStyle.DropDownList, UIDropDownStyle.DropDownList, UIDropDownStyle.DropDown)
        End Get
        Set(value As UIDropDownStyle)
            MyBase.DropDownStyle = If(value = UIDropDownStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
        End Set
    End Property
End Class

Public Class UIRadioButton
    Inherits RadioButton

    ''' <summary>
    ''' The room the designer files leave for the check mark, which RadioButton draws outside its
    ''' padding already: kept but not applied.
    ''' </summary>
    Public Shadows Property Padding As Padding

    Public Sub New()
        AutoSize = True
    End Sub
End Class

Public Class UISymbolButton
    Inherits Button

    Public Property Symbol As Integer
    Public Property SymbolSize As Integer
End Class

Public Class UIContextMenuStrip
    Inherits ContextMenuStrip
End Class
