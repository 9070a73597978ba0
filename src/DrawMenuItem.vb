' Owner-drawn menu item that adds a custom font, a left-side image and a text offset to a standard
' MenuItem. Windows Forms calls OnMeasureItem to size the item and OnDrawItem to paint it. Both
' read the same three fields, so changing a property affects both the measured size and the
' painted layout.
Option Explicit On 

Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

<Description("Owner Draw MenuItem Class with new properties such as image and font.")> Public Class DrawMenuItem
    Inherits MenuItem

    ''' <summary>
    ''' Starts as the system menu font. Both MeasureString and DrawString take this value directly,
    ''' so it must never be set to Nothing.
    ''' </summary>
    Private mFont As Font = SystemInformation.MenuFont
    Private mImage As Image = Nothing
    ''' <summary>
    ''' Extra horizontal pixels added to the measured item width and to the text's left position. At
    ''' 0 the text sits right after the image.
    ''' </summary>
    Private nStartTextPosition As Integer = 0

#Region "Public Properties"
    <DefaultValue(0), _
    Description("Position of the left corner menuitem control where the text is drawing")> _
    Public Property StartTextPosition() As Integer

        Get
            Return nStartTextPosition
        End Get
        Set(ByVal Value As Integer)
            nStartTextPosition = Value
        End Set

    End Property

    <Description("The Font used to draw the text")> _
    Public Property Font() As Font

        Get
            Return mFont
        End Get
        Set(ByVal Value As Font)
            mFont = Value
        End Set

    End Property

    <Description("This image will be used on the left side on menuitem.Note: This image is visible only at run-time !")> _
    Public Property Image() As Image
        Get
            Return mImage
        End Get
        Set(ByVal Value As Image)
            mImage = Value
        End Set
    End Property

#End Region

#Region "Overridable Methods"
    ''' <summary>
    ''' Width is text, plus image, plus StartTextPosition. Height is the text, grown only as much as
    ''' the image exceeds it.
    ''' </summary>
    Protected Overrides Sub OnMeasureItem(ByVal e As System.Windows.Forms.MeasureItemEventArgs)

        Dim sizeMt As SizeF = e.Graphics.MeasureString(Text, mFont)
        Dim nImageWidth As Integer = 0 , nImageHeight As Integer = 0

        If (Not mImage Is Nothing) Then

            nImageWidth = mImage.Width
            ' Only the part of the image taller than the text adds height, plus 2 pixels. An image
            ' no taller than the text adds nothing.
            If mImage.Height > sizeMt.Height Then nImageHeight = CInt(mImage.Height - sizeMt.Height) + 2

        End If

        ' Example: with text 60x16, an image 16x20 and StartTextPosition 0, the width is
        ' 60+16+0=76 and the height is 16+(20-16+2)=22.
        e.ItemWidth = CInt(sizeMt.Width) + nImageWidth + nStartTextPosition
        e.ItemHeight = CInt(sizeMt.Height) + nImageHeight

    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)

        Dim textColor As Color = SystemColors.MenuText
        Dim rtText As RectangleF
        Dim fSelected As Boolean
        Dim stringFormat As StringFormat = New StringFormat
        ' Show draws the character after & underlined instead of printing the & itself.
        stringFormat.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show
        Dim nImageWidth As Integer = 0
        If (Not mImage Is Nothing) Then nImageWidth = mImage.Width

        Dim fX As Single = e.Bounds.Left + nImageWidth
        rtText = New RectangleF(fX, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height)

        fSelected = ((e.State And DrawItemState.Selected) <> 0)

        ' The whole item is first cleared to the menu colour, so the image area starts from a
        ' clean background.
        e.Graphics.FillRectangle(SystemBrushes.Menu, e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height)
        ' The highlight is used only for enabled items. A selected but disabled item is painted
        ' like an unselected one and then grayed.
        If (fSelected And Me.Enabled) Then

            e.DrawBackground()
            textColor = SystemColors.HighlightText

        Else

            e.Graphics.FillRectangle(SystemBrushes.Menu, rtText)

        End If

        ' Drawn at its original size at the top-left corner, in the width and extra height that
        ' OnMeasureItem reserved.
        If (Not mImage Is Nothing) Then e.Graphics.DrawImageUnscaled(mImage, e.Bounds.Left, e.Bounds.Top)

        ' The text moves right by StartTextPosition plus a 2-pixel gap. The measured width
        ' includes StartTextPosition but not these 2 pixels.
        rtText.X += nStartTextPosition + 2
        If Me.Enabled = False Then textColor = SystemColors.GrayText
        Dim textBrush As SolidBrush = New SolidBrush(textColor)
        e.Graphics.DrawString(Text, mFont, textBrush, rtText, stringFormat)
        ' Both GDI+ objects are created on every paint and released here.
        textBrush.Dispose()
        stringFormat.Dispose()

    End Sub

#End Region

End Class
