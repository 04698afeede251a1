' A Windows Forms panel that draws a sheet scaled to fit, with an optional part placed on it, and
' lets the user drag that part with the left mouse button. SetLayout stores sizes in sheet units
' and repaints. OnPaint turns them into sheetRect and partRect in pixels, and the mouse handlers
' hit-test against those rectangles, so dragging depends on the last paint. Part offsets are
' measured from the sheet's bottom-left corner, while screen Y grows downward, so painting and
' dragging both flip the vertical axis. Each drag step rounds the offsets to 0.1, keeps the part
' inside the sheet, and raises DimensionsChanged.
Imports App.Strings

Namespace AlphaCam.Nesting
Public Class LayoutPreview
    Inherits Panel

    ''' <summary>
    ''' Raised on every mouse move during a drag, with offsets in sheet units already clamped and
    ''' rounded.
    ''' </summary>
    Public Delegate Sub DimensionsChangedHandler(offsetX As Double, offsetY As Double)

    Public Event DimensionsChanged As DimensionsChangedHandler

    Private sheetWidth As Double
    Private sheetHeight As Double
    Private showPart As Boolean
    Private partOffsetX As Double
    Private partOffsetY As Double
    Private partWidth As Double
    Private partHeight As Double
    Private dragging As Boolean
    ''' <summary>
    ''' Pixel rectangles from the latest OnPaint, reused by the mouse handlers. partRect is empty
    ''' whenever no part is drawn.
    ''' </summary>
    Private dragOffset As PointF
    Private sheetRect As RectangleF
    Private partRect As RectangleF

    Public Sub New()
        DoubleBuffered = True
        ResizeRedraw = True
        BackColor = Color.FromArgb(245, 247, 249)
        BorderStyle = BorderStyle.FixedSingle
        Cursor = Cursors.Default
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        Invalidate()
    End Sub

    ''' <summary>
    ''' Only stores values and repaints, without checking them. A sheet with zero or negative size
    ''' draws nothing, which also blocks dragging.
    ''' </summary>
    Public Sub SetLayout(plateWidth As Double, plateHeight As Double, placed As Boolean, x As Double, y As Double, itemWidth As Double, itemHeight As Double)
        sheetWidth = plateWidth
        sheetHeight = plateHeight
        showPart = placed
        Me.partOffsetX = x
        Me.partOffsetY = y
        Me.partWidth = itemWidth
        Me.partHeight = itemHeight
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        If sheetWidth <= 0 OrElse sheetHeight <= 0 Then Return

        ' A 56-pixel margin is left (28 per side), and one scale is used for both axes. For
        ' example, a 656x456 client and a 3000x2000 sheet give 600x400 available, a scale of 0.2,
        ' and a sheet drawn at 28,28 sized 600x400.
        Dim availableWidth As Single = Math.Max(1.0F, ClientSize.Width - 56.0F)
        Dim availableHeight As Single = Math.Max(1.0F, ClientSize.Height - 56.0F)
        Dim scale As Single = CSng(Math.Min(availableWidth / sheetWidth, availableHeight / sheetHeight))
        Dim drawWidth As Single = CSng(sheetWidth) * scale
        Dim drawHeight As Single = CSng(sheetHeight) * scale
        Dim left As Single = (ClientSize.Width - drawWidth) / 2.0F
        Dim top As Single = (ClientSize.Height - drawHeight) / 2.0F
        sheetRect = New RectangleF(left, top, drawWidth, drawHeight)

        Using sheetBrush As New SolidBrush(Color.FromArgb(230, 235, 240)),
            sheetPen As New Pen(Color.FromArgb(50, 68, 86), 2.0F)
            e.Graphics.FillRectangle(sheetBrush, sheetRect)
            e.Graphics.DrawRectangle(sheetPen, sheetRect.X, sheetRect.Y, sheetRect.Width, sheetRect.Height)
        End Using

        Dim sheetText As String = String.Format(StringTable.GetString194(), sheetWidth, sheetHeight)
        Using textBrush As New SolidBrush(Color.FromArgb(50, 68, 86))
            Dim textSize As SizeF = e.Graphics.MeasureString(sheetText, Font)
            ' The size label is centred above the sheet but never placed higher than 4 pixels from
            ' the top edge.
            e.Graphics.DrawString(sheetText, Font, textBrush, left + (drawWidth - textSize.Width) / 2.0F, Math.Max(4.0F, top - textSize.Height - 5.0F))
        End Using

        If showPart AndAlso Me.partWidth > 0 AndAlso Me.partHeight > 0 Then
            ' Y is flipped from the bottom edge. For example, with offsetY 0, height 500 and scale
            ' 0.2, the part's top is 100 pixels above the sheet's bottom.
            partRect = New RectangleF(left + CSng(Me.partOffsetX) * scale, top + drawHeight - CSng(Me.partOffsetY + Me.partHeight) * scale,
                                CSng(Me.partWidth) * scale, CSng(Me.partHeight) * scale)

            Using partBrush As New SolidBrush(Color.FromArgb(78, 39, 174, 96)),
                partPen As New Pen(Color.FromArgb(30, 125, 64), 2.0F)
                e.Graphics.FillRectangle(partBrush, partRect)
                e.Graphics.DrawRectangle(partPen, partRect.X, partRect.Y, partRect.Width, partRect.Height)
            End Using

            Dim partText As String = String.Format(StringTable.GetString194(), Me.partWidth, Me.partHeight)
            Using partTextBrush As New SolidBrush(Color.FromArgb(20, 100, 52))
                Dim partTextSize As SizeF = e.Graphics.MeasureString(partText, Font)
                ' The label is drawn only if it fits with 8 pixels to spare in both directions, so
                ' small parts show no text.
                If partTextSize.Width + 8.0F < partRect.Width AndAlso partTextSize.Height + 8.0F < partRect.Height Then _
                    e.Graphics.DrawString(partText, Font, partTextBrush,
                                          partRect.Left + (partRect.Width - partTextSize.Width) / 2.0F,
                                          partRect.Top + (partRect.Height - partTextSize.Height) / 2.0F)
            End Using
        Else
            ' Clearing the rectangle stops hit-tests from finding a part that is no longer drawn.
            partRect = RectangleF.Empty
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left AndAlso showPart AndAlso partRect.Contains(CType(e.Location, PointF)) Then
            dragging = True
            ' Stores where inside the part it was grabbed, so the part keeps that grip instead of
            ' jumping its corner to the cursor.
            dragOffset = New PointF(e.X - partRect.X, e.Y - partRect.Y)
            Cursor = Cursors.SizeAll
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ' When not dragging, only the hover cursor is updated.
        If Not dragging Then
            Cursor = If(showPart AndAlso partRect.Contains(CType(e.Location, PointF)), Cursors.SizeAll, Cursors.Default)
            Return
        End If
        If sheetRect.Width <= 0 OrElse sheetRect.Height <= 0 Then Return

        ' One factor serves both axes because OnPaint scales uniformly.
        Dim pixelsPerUnit As Double = sheetRect.Width / sheetWidth
        ' Keeps the part's pixel rectangle inside the sheet before converting it back to units.
        Dim newLeft As Double = Math.Max(sheetRect.Left, Math.Min(e.X - dragOffset.X, sheetRect.Right - partRect.Width))
        Dim newTop As Double = Math.Max(sheetRect.Top, Math.Min(e.Y - dragOffset.Y, sheetRect.Bottom - partRect.Height))
        ' The gap below the part becomes the Y offset, matching the bottom-up origin used in
        ' OnPaint.
        Dim bottomGap As Double = sheetRect.Bottom - (newTop + partRect.Height)

        Me.partOffsetX = Clamp((newLeft - sheetRect.Left) / pixelsPerUnit, sheetWidth - Me.partWidth)
        Me.partOffsetY = Clamp(bottomGap / pixelsPerUnit, sheetHeight - Me.partHeight)
        RaiseEvent DimensionsChanged(Me.partOffsetX, Me.partOffsetY)
        Invalidate()
    End Sub

    ''' <summary>
    ''' NaN or infinity gives 0. Otherwise the value is rounded to one decimal, away from zero, then
    ''' limited to 0 through the maximum. For example, 123.45 becomes 123.5. A part larger than the
    ''' sheet makes the maximum negative, so it is treated as 0.
    ''' </summary>
    Private Shared Function Clamp(value As Double, maximum As Double) As Double
        If Double.IsNaN(value) OrElse Double.IsInfinity(value) Then Return 0
        Dim upper As Double = Math.Max(0, maximum)
        Dim rounded As Double = Math.Round(value, 1, MidpointRounding.AwayFromZero)
        Return Math.Max(0.0, Math.Min(rounded, upper))
    End Function

    ''' <summary>
    ''' Ends any drag whatever the button, then restores the cursor for the current position.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        dragging = False
        Cursor = If(showPart AndAlso partRect.Contains(CType(e.Location, PointF)), Cursors.SizeAll, Cursors.Default)
    End Sub
End Class
End Namespace
