' A button-like user control made of a picture (Resim) and a caption label (Label1) inside a
' border panel and an inner panel. The caption and image properties keep their values in protected
' fields and copy them straight into Label1 and Resim. The Paint, ParentChanged and Validated
' handlers give the border, the inner panel and the picture the parent's back color so the control
' blends into its container. Pressing the picture darkens the border and shifts the inner panel,
' and releasing undoes both. The shift is undone correctly only when each MouseUp follows its own
' MouseDown.
Option Strict Off
Option Explicit On 
Partial Public Class prbbutton

#Region "Variables and properties"
    ''' <summary>
    ''' pMouseDown is raised on press and pClick on release; both pass the picture control as sender
    ''' and Nothing as the event arguments.
    ''' </summary>
    Public Event pClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event pMouseDown(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Holds the parent's back color, copied to the panels and the picture whenever they are
    ''' recolored.
    ''' </summary>
    Dim PBCOLOR As Color

    'Userconrol'den property olusturup verdilerin default olarak gozukmesi icin.
    Protected m_Resim1 As Image
    Protected m_lblFColor As Color
    Protected m_lblBColor As Color
    Protected m_lblFont As Font
    Protected m_lblText As String
    Protected m_lblAlign As ContentAlignment
    ''' <summary>
    ''' Each setter pushes the value into the child control at once, while each getter returns the
    ''' stored field rather than reading the child control back.
    ''' </summary>
    Property CaptionAlign() As ContentAlignment
        Get
            Return m_lblAlign
        End Get
        Set(ByVal lblAlign As ContentAlignment)
            m_lblAlign = lblAlign
            Label1.TextAlign = m_lblAlign
        End Set
    End Property
    Property ActResim() As Image
        Get
            Return m_Resim1
        End Get
        Set(ByVal Resim11 As Image)
            m_Resim1 = Resim11
            Resim.Image = m_Resim1
            Resim.Refresh()
        End Set
    End Property
    Property Caption() As String
        Get
            Return m_lblText
        End Get

        Set(ByVal lblText As String)
            m_lblText = lblText
            Label1.Text = m_lblText
        End Set
    End Property
    Property CaptionForeColor() As Color
        Get
            Return m_lblFColor
        End Get
        Set(ByVal lblFColor As Color)
            m_lblFColor = lblFColor
            Label1.ForeColor = m_lblFColor
         End Set
    End Property
    Property CaptionBackColor() As Color
        Get
            Return m_lblBColor
        End Get
        Set(ByVal lblBColor As Color)
            m_lblBColor = lblBColor
            Label1.BackColor = m_lblBColor

        End Set
    End Property
    Property CaptionFont() As Font
        Get
            Return m_lblFont
        End Get
        Set(ByVal lblFont As Font)
            m_lblFont = lblFont
            Label1.Font = m_lblFont

        End Set
    End Property
#End Region
    Private Sub prbbutton_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' This runs on every paint, so a change to the parent's back color shows on the control's
        ' next repaint.
        PBCOLOR = Parent.BackColor
        pnlBorder.BackColor = PBCOLOR
        pnlInside.BackColor = PBCOLOR
        Resim.BackColor = PBCOLOR
    End Sub

    Private Sub prbbutton_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ParentChanged
        ' ParentChanged also fires when the control is removed from its container, leaving Parent
        ' as Nothing; exiting early keeps the last colors.
        If Parent Is Nothing Then Exit Sub
        PBCOLOR = Parent.BackColor
        pnlBorder.BackColor = PBCOLOR
        pnlInside.BackColor = PBCOLOR
        Resim.BackColor = PBCOLOR
    End Sub

    Private Sub UserControl1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        pnlInside.Left = 3
        pnlInside.Top = 3
        ' For a 100x80 border and a 20-pixel-high label, the inner panel sits at (3,3) and is 92
        ' wide and 55 high.
        pnlInside.Height = pnlBorder.Height - Label1.Height - 5
        pnlInside.Width = pnlBorder.Width - 8
    End Sub
    'Yakaladigi MouseEvent lara gore event tetikliyoruz
    Dim m_BorderColorBeforePress As System.Drawing.Color

    ''' <summary>
    ''' Saves the border color in m_BorderColorBeforePress so MouseUp can restore it. The black
    ''' border and the 2-right, 1-down shift give the sunken look.
    ''' </summary>
    Private Sub Resim_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Resim.MouseDown
        m_BorderColorBeforePress = pnlBorder.BackColor
        pnlBorder.BackColor = System.Drawing.Color.Black

        pnlInside.Left = pnlInside.Left + 2
        pnlInside.Top = pnlInside.Top + 1
        Label1.BackColor = m_lblBColor
        Label1.Refresh()

        RaiseEvent pMouseDown(sender, Nothing)
    End Sub

    Private Sub Resim_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Resim.MouseUp
        ' Reverses the press exactly: for example, Left goes from 3 to 5 on press and back to 3
        ' here.
        pnlBorder.BackColor = m_BorderColorBeforePress
        pnlInside.Left = pnlInside.Left - 2
        pnlInside.Top = pnlInside.Top - 1
        Label1.BackColor = m_lblBColor
        Label1.Refresh()

        ' Because WinForms sends MouseUp to the control that received MouseDown, pClick fires even
        ' if the pointer is released outside the picture.
        RaiseEvent pClick(sender, Nothing)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private msngCurPosY As Single = 0
    Private msngCurPosX As Single = 0
    Private mbrsColor As Brush
    Private Sub prbbutton_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Validated
        ' This repeats the parent-color recoloring done in Paint and ParentChanged.
        PBCOLOR = Parent.BackColor
        pnlBorder.BackColor = PBCOLOR
        pnlInside.BackColor = PBCOLOR
        Resim.BackColor = PBCOLOR

    End Sub
End Class
