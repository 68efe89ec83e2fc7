' Stand-in for the third-party GotXtraCC.XtraProgressBar control, with only the members the
' installer and the uninstaller use: it draws the share of BarValue between BarMin and BarMax over
' its background, with that share in percent as text, and takes values set from any thread.
Imports System.Drawing.Drawing2D

Public Class XtraProgressBar
    Inherits Control

    Public Enum BrushStyle
        Solid
        ForwardDiagonal
    End Enum

    Private min, max, value As Integer
    Private border As BorderStyle = BorderStyle.FixedSingle

    Public Sub New()
        max = 100
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property BarMin As Integer
        Get
            Return min
        End Get
        Set(ByVal v As Integer)
            min = v
            Redraw()
        End Set
    End Property

    Public Property BarMax As Integer
        Get
            Return max
        End Get
        Set(ByVal v As Integer)
            max = v
            Redraw()
        End Set
    End Property

    Public Property BarValue As Integer
        Get
            Return value
        End Get
        Set(ByVal v As Integer)
            value = v
            Redraw()
        End Set
    End Property

    Public Property BackColor1 As Color = Color.White
    Public Property BackColor2 As Color = Color.White
    Public Property BarColor1 As Color = Color.SteelBlue
    Public Property BarColor2 As Color = Color.LightSteelBlue
    Public Property BackColorStyle As BrushStyle = BrushStyle.Solid
    Public Property BackImage As Image
    Public Property BarImage As Image
    Public Property TextBackColor As Color = Color.Black
    Public Property TextBarColor As Color = Color.White
    Public Property TextBegin As String = ""
    Public Property TextFont As Font = Control.DefaultFont

    Public Property BorderStyle As BorderStyle
        Get
            Return border
        End Get
        Set(ByVal v As BorderStyle)
            border = v
            Redraw()
        End Set
    End Property

    ''' <summary>The share of the bar that is filled, from 0 to 1.</summary>
    Private ReadOnly Property Share As Double
        Get
            If max <= min Then Return 0
            Return Math.Max(0.0, Math.Min(1.0, (value - min) / CDbl(max - min)))
        End Get
    End Property

    Private ReadOnly Property Caption As String
        Get
            Return TextBegin & CInt(Share * 100) & "%"
        End Get
    End Property

    Private Sub Redraw()
        If Not IsHandleCreated Then Return
        If InvokeRequired Then
            BeginInvoke(New MethodInvoker(AddressOf Invalidate))
        Else
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim all As Rectangle = ClientRectangle
        Dim bar As New Rectangle(0, 0, CInt(all.Width * Share), all.Height)
        Fill(e.Graphics, all, BackImage, BackColor1, BackColor2, BackColorStyle)
        If bar.Width > 0 Then Fill(e.Graphics, bar, BarImage, BarColor1, BarColor2, BrushStyle.Solid)
        Dim format As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        Using back As New SolidBrush(TextBackColor), front As New SolidBrush(TextBarColor)
            e.Graphics.DrawString(Caption, TextFont, back, all, format)
            e.Graphics.SetClip(bar)
            e.Graphics.DrawString(Caption, TextFont, front, all, format)
            e.Graphics.ResetClip()
        End Using
        If border <> BorderStyle.None Then ControlPaint.DrawBorder(e.Graphics, all, Color.Gray, ButtonBorderStyle.Solid)
    End Sub

    Private Shared Sub Fill(ByVal g As Graphics, ByVal area As Rectangle, ByVal picture As Image, ByVal color1 As Color, ByVal color2 As Color, ByVal style As BrushStyle)
        If picture IsNot Nothing Then
            g.DrawImage(picture, area)
        ElseIf style = BrushStyle.ForwardDiagonal Then
            Using brush As New HatchBrush(HatchStyle.ForwardDiagonal, color2, color1)
                g.FillRectangle(brush, area)
            End Using
        Else
            Using brush As New SolidBrush(color1)
                g.FillRectangle(brush, area)
            End Using
        End If
    End Sub

End Class
