' Paints a progress bar straight onto the surface of any control it is given, using
' CreateGraphics. Every overload funnels into the Double-based routine. Single values are widened
' to Double, Color arguments are turned into integers, and omitted optional arguments take that
' routine's defaults. The routine works out each colour and the filled fraction, then paints the
' filled part, the remainder, an optional caption and an optional border. The drawing is done once
' per call, so the caller must call again to update the bar.
Option Compare Text
Option Explicit On
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

Module modProgressBar

    ''' <summary>
    ''' Omitting ShowProgressCaption leaves it False, so this overload draws no caption, uses all
    ''' default colours and uses a gradient fill.
    ''' </summary>
    Public Sub ProgressBar(ByRef TheControl As Object, _
                           ByVal Min As Single, ByVal Max As Single, ByVal Value As Single, _
                           ByVal ShowBorder As Boolean)
        ProgressBar(TheControl, Min, Max, Value, , , , , ShowBorder, , , HorizontalAlignment.Center, True)
    End Sub

    ''' <summary>
    ''' Turns the caption on at the given alignment and keeps the gradient fill.
    ''' </summary>
    Public Sub ProgressBar(ByRef TheControl As Object, _
                           ByVal Min As Single, ByVal Max As Single, ByVal Value As Single, _
                           ByVal ShowBorder As Boolean, _
                           ByVal CaptionAlignment As HorizontalAlignment)
        ProgressBar(TheControl, Min, Max, Value, , , , , ShowBorder, , True, CaptionAlignment, True)
    End Sub

    ''' <summary>
    ''' Draws no caption and lets the caller choose between a gradient and a solid fill.
    ''' </summary>
    Public Sub ProgressBar(ByRef TheControl As Object, _
                           ByVal Min As Single, ByVal Max As Single, ByVal Value As Single, _
                           ByVal ShowBorder As Boolean, _
                           ByVal GradientBackground As Boolean)
        ProgressBar(TheControl, Min, Max, Value, , , , , ShowBorder, , , HorizontalAlignment.Center, GradientBackground)
    End Sub

    Public Sub ProgressBar(ByRef TheControl As Object, _
                           ByVal Min As Single, ByVal Max As Single, ByVal Value As Single, _
                           ByVal ShowBorder As Boolean, _
                           ByVal CaptionAlignment As HorizontalAlignment, _
                           ByVal GradientBackground As Boolean)
        ProgressBar(TheControl, Min, Max, Value, , , , , ShowBorder, , True, CaptionAlignment, GradientBackground)
    End Sub

    ''' <summary>
    ''' Colours are passed on as ToArgb integers. Here, unlike the main routine, GradientBackground
    ''' defaults to False.
    ''' </summary>
    Public Sub ProgressBar(ByRef TheControl As Object, _
                           ByVal Min As Single, ByVal Max As Single, ByVal Value As Single, _
                           ByVal ForeColor As Color, ByVal BackColor1 As Color, ByVal BackColor2 As Color, ByVal FillColor As Color, _
                           ByVal ShowBorder As Boolean, ByVal BorderColor As Color, _
                           ByVal ShowProgressCaption As Boolean, _
                           ByVal CaptionAlignment As HorizontalAlignment, _
                           Optional ByVal GradientBackground As Boolean = False, _
                           Optional ByVal GradientDirection As LinearGradientMode = LinearGradientMode.Horizontal)
        ProgressBar(TheControl, CDbl(Min), CDbl(Max), CDbl(Value), ForeColor.ToArgb, BackColor1.ToArgb, BackColor2.ToArgb, FillColor.ToArgb, ShowBorder, BorderColor.ToArgb, ShowProgressCaption, CaptionAlignment, GradientBackground, GradientDirection)
    End Sub

    Public Sub ProgressBar(ByRef TheControl As Object, _
                           ByVal Min As Single, ByVal Max As Single, ByVal Value As Single, _
                           ByVal ForeColor As Integer, ByVal BackColor1 As Integer, ByVal BackColor2 As Integer, ByVal FillColor As Integer, _
                           ByVal ShowBorder As Boolean, ByVal BorderColor As Integer, _
                           ByVal ShowProgressCaption As Boolean, _
                           ByVal CaptionAlignment As HorizontalAlignment, _
                           Optional ByVal GradientBackground As Boolean = False, _
                           Optional ByVal GradientDirection As LinearGradientMode = LinearGradientMode.Horizontal)
        ProgressBar(TheControl, CDbl(Min), CDbl(Max), CDbl(Value), ForeColor, BackColor1, BackColor2, FillColor, ShowBorder, BorderColor, ShowProgressCaption, CaptionAlignment, GradientBackground, GradientDirection)
    End Sub

    ''' <summary>
    ''' Each colour argument uses -1 to mean "use the default below". Value is not clamped, so a
    ''' value outside Min..Max gives a fraction outside 0..1.
    ''' </summary>
    Public Sub ProgressBar(ByRef TheControl As Object, _
    ByVal Min As Double, _
    ByVal Max As Double, _
    ByVal Value As Double, _
    Optional ByVal ForeColor As Integer = -1, _
    Optional ByVal BackColor1 As Integer = -1, _
    Optional ByVal BackColor2 As Integer = -1, _
    Optional ByVal FillColor As Integer = -1, _
    Optional ByVal ShowBorder As Boolean = True, _
    Optional ByVal BorderColor As Integer = -1, _
    Optional ByVal ShowProgressCaption As Boolean = False, _
    Optional ByVal CaptionAlignment As HorizontalAlignment = HorizontalAlignment.Center, _
    Optional ByVal GradientBackground As Boolean = True, _
    Optional ByVal GradientDirection As LinearGradientMode = LinearGradientMode.Horizontal)
        ' Any runtime error jumps to the empty label at the end, so the sub returns quietly and
        ' leaves whatever was already drawn.
        On Error GoTo Err_ProgressBar

        Dim dDefFGColor As Color = Color.FromArgb(255, 255, 255)
        Dim dDefBKGColor1 As Color = Color.FromArgb(0, 0, 0)
        Dim dDefBKGColor2 As Color = Color.FromArgb(0, 0, 255)
        Dim dDefFillColor As Color = Color.FromArgb(128, 255, 255)
        Dim dDefBorderColor As Color = Color.FromArgb(0, 0, 0)

        Dim fgc As Color
        Dim bgc1 As Color
        Dim bgc2 As Color
        Dim fc As Color
        Dim bc As Color

        Dim ForeBrush As System.Drawing.SolidBrush
        Dim BackBrush1 As System.Drawing.SolidBrush
        Dim gBrush As System.Drawing.Drawing2D.LinearGradientBrush

        Dim PgBrDimension As Integer
        Dim Diff As Double
        Dim CaptionX As Single
        Dim TextSize As SizeF
        Dim Perc_Text As String
        Dim mFont As New Font(FontFamily.GenericSansSerif, 12)
        Dim gPlace As System.Drawing.Graphics = Nothing
        Dim mPW As Single
        Dim mPH As Single

        If TheControl Is Nothing Then
            Exit Sub
        End If

        ' Each colour starts at its default and is replaced only when the caller passed something
        ' other than -1. A replacement integer is read as an OLE colour value.
        bgc1 = dDefBKGColor1
        If BackColor1 <> -1 Then
            bgc1 = ColorTranslator.FromOle(BackColor1)
        End If

        bgc2 = dDefBKGColor2
        If BackColor2 <> -1 Then
            bgc2 = ColorTranslator.FromOle(BackColor2)
        End If

        fgc = dDefFGColor
        If ForeColor <> -1 Then
            fgc = ColorTranslator.FromOle(ForeColor)
        End If

        fc = dDefFillColor
        If FillColor <> -1 Then
            fc = ColorTranslator.FromOle(FillColor)
        End If

        bc = dDefBorderColor
        If BorderColor <> -1 Then
            bc = ColorTranslator.FromOle(BorderColor)
        End If

        Diff = Max - Min

        ' Worked example: with Min 0, Max 200 and Value 50, the fraction is 0.25. The "0%" format
        ' multiplies by 100 and rounds, giving "25%".
        Perc_Text = Format(((Value - Min) / Diff), "0%")
        ' Above 56% the caption is forced to white whatever ForeColor was, so a value of 120 out
        ' of 200 (60%) draws white text.
        If ((Value - Min) / Diff) > 0.56 Then
            fgc = Color.White
        End If

        ' TheControl is typed Object, so CreateGraphics, Width and Height are resolved late, at
        ' run time.
        gPlace = TheControl.CreateGraphics
        ' The filled width is scaled to the control's full Width. A fraction of 0.25 on a
        ' 100-pixel control gives mPW = 25.
        mPW = CSng(((Value - Min) / Diff) * TheControl.Width)
        PgBrDimension = 0
        If ShowBorder Then
            PgBrDimension = 1
        End If

        If GradientBackground Then
            ' The brush rectangle spans the whole inner area, so the filled part shows only its
            ' own share of the gradient rather than the full bgc1-to-bgc2 range.
            gBrush = New LinearGradientBrush(New Rectangle(PgBrDimension, PgBrDimension, TheControl.Width - (PgBrDimension * 2), TheControl.Height - (PgBrDimension * 2)), bgc1, bgc2, GradientDirection)
            gPlace.FillRectangle(gBrush, PgBrDimension, PgBrDimension, mPW, TheControl.Height - (PgBrDimension * 2))
            gBrush.Dispose()
        Else
            ForeBrush = New System.Drawing.SolidBrush(bgc1)
            gPlace.FillRectangle(ForeBrush, PgBrDimension, PgBrDimension, mPW, TheControl.Height - (PgBrDimension * 2))
            ForeBrush.Dispose()
        End If

        BackBrush1 = New System.Drawing.SolidBrush(fc)
        ' The remainder is painted with FillColor right after the filled part. With a 1-pixel
        ' border, Width 100 and mPW 25, it starts at x = 26 and is 73 pixels wide.
        gPlace.FillRectangle(BackBrush1, mPW + PgBrDimension, PgBrDimension, (TheControl.Width - (PgBrDimension * 2)) - mPW, TheControl.Height - (PgBrDimension * 2))
        BackBrush1.Dispose()

        If ShowProgressCaption Then
            TextSize = gPlace.MeasureString(Perc_Text, mFont)

            Select Case CaptionAlignment
                Case HorizontalAlignment.Right
                    CaptionX = TheControl.Width - TextSize.Width - 1
                Case HorizontalAlignment.Left
                    CaptionX = 1
                Case HorizontalAlignment.Center
                    ' Centring subtracts half the text width from half the control width, so
                    ' 30-pixel text on a 100-pixel control starts at x = 35.
                    CaptionX = (TheControl.Width / 2) - (TextSize.Width / 2)
            End Select
            mPH = (TheControl.Height / 2) - (TextSize.Height / 2)
            Using CaptionBrush As New System.Drawing.SolidBrush(fgc)
                gPlace.DrawString(Perc_Text, mFont, CaptionBrush, CaptionX, mPH)
            End Using
        End If

        If ShowBorder Then
            Using BorderPen As New Pen(bc)
                ' The border is drawn last so it sits on top of both fills. Width - 1 and Height -
                ' 1 keep the outline inside the control.
                gPlace.DrawRectangle(BorderPen, 0, 0, TheControl.Width - 1, TheControl.Height - 1)
            End Using
        End If
        ' The graphics and font hold GDI handles, so they are released once the bar is drawn.
        gPlace.Dispose()
        mFont.Dispose()

        ' Success turns off the error handler and exits before the label, so only failures reach
        ' Err_ProgressBar.
        On Error GoTo 0
        Exit Sub

Err_ProgressBar:

    End Sub

End Module
