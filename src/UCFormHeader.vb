' Draws an animated header for a form: on each TimerMove tick the control tints its PictureBox
' slightly lighter than the parent form's back color, then renders a fresh bitmap and swaps it in.
' While moving is on, the bitmap gets a trail of translucent squares that follows randomly chosen
' target points. Head and Comment text is then drawn over it. MoveOn and MoveOff only flip the
' flag the tick reads, and Load starts the timer with the trail off. Trail positions and colors
' live in parallel arrays that shift one slot per tick.
Option Explicit On

Imports System
Imports System.Drawing.Drawing2D

Public Class UCFormHeader

    ''' <summary>
    ''' The head of the trail moves by the distance between the previous and current targets.
    ''' </summary>
    Private pntPointForward, pntLastPointForward As Point
    ''' <summary>
    ''' Each array has 16 slots: slot 0 is the newest trail position and higher slots are older
    ''' ones.
    ''' </summary>
    Private pntPointCurent(15) As Point
    ''' <summary>
    ''' Per-slot colors, shifted in step with pntPointCurent.
    ''' </summary>
    Private intColorRCurent(15), intColorGCurent(15), intColorBCurent(15) As Integer
    Private strHead, strComment As String
    Private blIsMoving As Boolean = False

    Public Property Head() As String
        Get
            Return strHead
        End Get
        Set(ByVal value As String)
            strHead = value
        End Set
    End Property

    Public Property Comment() As String
        Get
            Return strComment
        End Get
        Set(ByVal value As String)
            strComment = value
        End Set
    End Property

    Public Sub MoveOn()
        blIsMoving = True
    End Sub

    Public Sub MoveOff()
        blIsMoving = False
    End Sub

    Private Sub UCFormHeader_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        blIsMoving = False
        TimerMove.Start()
    End Sub

    Private Sub TimerMove_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMove.Tick
        Dim i, R, G, B, intStep As Integer
        Dim cTmp As Color

        intStep = 5
        ' Requires Parent to be a Form.
        cTmp = CType(Parent, Form).BackColor
        ' Each channel is raised by 5 and capped at 255, for example 100 becomes 105 and 253
        ' becomes 255.
        If (cTmp.R + intStep) > 255 Then
            R = 255
        Else
            R = cTmp.R + intStep
        End If

        If (cTmp.G + intStep) > 255 Then
            G = 255
        Else
            G = cTmp.G + intStep
        End If

        If (cTmp.B + intStep) > 255 Then
            B = 255
        Else
            B = cTmp.B + intStep
        End If
        cTmp = Color.FromArgb(255, R, G, B)
        ' Transparent parts of the new bitmap show this back color.
        PictureBox.BackColor = cTmp

        Dim PictureBuf As New Bitmap(PictureBox.Width, PictureBox.Height)

        Dim BufGraphic As Graphics = Graphics.FromImage(PictureBuf)

        Dim brSquare As SolidBrush
        Dim brText As SolidBrush

        Dim intLenSize As Integer
        intLenSize = 2 ' diametr
        If blIsMoving = True Then
            ' Slots 14 down to 0 are painted, so newer squares cover older ones and slot 15 is
            ' never drawn. Alpha is 16 - i and side is (5 + i) * 6, so slot 0 is alpha 16 and side
            ' 30, and slot 14 is alpha 2 and side 114.
            For i = pntPointCurent.Length - 2 To 0 Step -1
                If ModMain.DefaultInterfaceIsVika Then
                    brSquare = New SolidBrush(Color.FromArgb(pntPointCurent.Length - i, intColorRCurent(i), intColorGCurent(i), intColorBCurent(i)))
                Else
                    brSquare = New SolidBrush(Color.FromArgb(pntPointCurent.Length - i, 50, 120, 200))
                End If

                BufGraphic.FillRectangle(brSquare, CType(pntPointCurent(i).X - i - ((5 + i) * intLenSize) / 2, Integer), CType(pntPointCurent(i).Y - i - ((5 + i) * intLenSize) / 2, Integer), (5 + i) * 3 * intLenSize, (5 + i) * 3 * intLenSize)
                brSquare.Dispose()
            Next i

            ' When the head reaches its target, a new random target is picked in the range 2 to
            ' Width + 1 (or Height + 1). All points start at (0,0), so the first moving tick picks
            ' one.
            If pntPointForward.X = pntPointCurent(0).X And pntPointForward.Y = pntPointCurent(0).Y Then
                pntLastPointForward.X = pntPointForward.X
                pntLastPointForward.Y = pntPointForward.Y
                Randomize()
                pntPointForward.X = CType(Int(PictureBuf.Width / 1 * Rnd + 2), Integer)
                pntPointForward.Y = CType(Int(PictureBuf.Height / 1 * Rnd + 2), Integer)
            End If
            Dim pntCurentPoint As Point
            pntCurentPoint.X = pntPointCurent(0).X
            pntCurentPoint.Y = pntPointCurent(0).Y

            Dim intR, intG, intB As Integer
            ' Each channel is between 10 and 249.
            intR = CType(Int(240 * Rnd + 10), Integer)
            intG = CType(Int(240 * Rnd + 10), Integer)
            intB = CType(Int(240 * Rnd + 10), Integer)

            ' The head starts at the last target and moves by the full target gap, so it lands on
            ' the target. For example, last 10 and target 40 gives 10 + 30 = 40. The clamp stops
            ' any overshoot.
            If pntPointForward.X > pntLastPointForward.X Then
                pntCurentPoint.X = pntCurentPoint.X + (pntPointForward.X - pntLastPointForward.X)
                If pntCurentPoint.X > pntPointForward.X Then
                    pntCurentPoint.X = pntPointForward.X
                End If
            Else
                pntCurentPoint.X = pntCurentPoint.X - (pntLastPointForward.X - pntPointForward.X)
                If pntCurentPoint.X < pntPointForward.X Then
                    pntCurentPoint.X = pntPointForward.X
                End If
            End If

            If pntPointForward.Y > pntLastPointForward.Y Then
                pntCurentPoint.Y = pntCurentPoint.Y + (pntPointForward.Y - pntLastPointForward.Y)
                If pntCurentPoint.Y > pntPointForward.Y Then
                    pntCurentPoint.Y = pntPointForward.Y
                End If
            Else
                pntCurentPoint.Y = pntCurentPoint.Y - (pntLastPointForward.Y - pntPointForward.Y)
                If pntCurentPoint.Y < pntPointForward.Y Then
                    pntCurentPoint.Y = pntPointForward.Y
                End If
            End If

            ' Walking from the top down copies each slot before it is overwritten, and slot 15's
            ' old value is dropped.
            For i = pntPointCurent.Length - 1 To 1 Step -1
                pntPointCurent(i).X = pntPointCurent(i - 1).X
                pntPointCurent(i).Y = pntPointCurent(i - 1).Y
                intColorRCurent(i) = intColorRCurent(i - 1)
                intColorGCurent(i) = intColorGCurent(i - 1)
                intColorBCurent(i) = intColorBCurent(i - 1)
            Next i
            pntPointCurent(0).X = pntCurentPoint.X
            pntPointCurent(0).Y = pntCurentPoint.Y
            intColorRCurent(0) = intR
            intColorGCurent(0) = intG
            intColorBCurent(0) = intB
        End If

        BufGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        brText = New SolidBrush(Color.MidnightBlue)
        Dim font As New Font("Microsoft Sans Serif", 14, FontStyle.Bold)
        ' Text is drawn after the squares so it stays on top, and it is drawn whether or not the
        ' trail is moving.
        BufGraphic.DrawString(strHead, font, brText, 20, 20)

        Dim fontdate As New Font("Microsoft Sans Serif", 9.25)
        ' Comment wraps inside this rectangle.
        BufGraphic.DrawString(strComment, fontdate, Brushes.Black, New RectangleF(30, 60, PictureBox.Width - 50, PictureBox.Height - 35))
        brText.Dispose()
        font.Dispose()
        fontdate.Dispose()
        BufGraphic.Dispose()
        ' The picture shown until now is disposed once the new one has taken its place.
        Dim OldImage As Image = PictureBox.Image
        PictureBox.Image = PictureBuf
        If OldImage IsNot Nothing Then OldImage.Dispose()
    End Sub

End Class
