' Shows an image-editing dialog and returns the chosen image, and rotates an image by any angle
' onto a new 24-bit bitmap sized to hold the turned picture. After the dialog closes with OK,
' ImageEdit returns the module-level CachedImage when it is set, and otherwise the original image.
' RotateImage brings the angle into 0–360 and hands it to one of four quadrant routines. Each
' routine takes the angle's offset within its quadrant, computes the bounding box, and moves the
' drawing origin so the rotated image lands on the canvas.
Namespace Design
Public Module EditImagefun
    Private Const Pi As Single = 3.1415927F

    ''' <summary>
    ''' Returns the original image on Cancel, on OK with no CachedImage, or after showing any
    ''' exception's message; Nothing comes back only for Nothing input.
    ''' </summary>
    Public Function ImageEdit(ByVal img As Image) As Image
        Try
            If img Is Nothing Then Return Nothing
            Dim editForm As New ImageEditForm(img)
            Dim result As DialogResult = editForm.ShowDialog()
            ' The dialog result has already been read, so disposing the form here loses nothing.
            editForm.Dispose()
            If result = DialogResult.OK Then
                If CachedImage Is Nothing Then
                    Return img
                Else
                    Return CachedImage
                End If
            Else
                Return img
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , BillLayoutSerializer.PromptCaption)
            Return img
        End Try
    End Function
    Friend CachedImage As Image
    Friend Function RotateImage(ByVal source As Image, ByVal angle As Single) As Image
        ' Mod keeps the sign, so -90 gives -90, and the next line turns it into 270, which the
        ' fourth-quadrant routine handles.
        angle = angle Mod 360
        If angle < 0 Then angle = 360 + angle
        If source Is Nothing Then Return Nothing
        Try
            If angle >= 0 AndAlso angle <= 89.9F Then
                Return RotateFirstQuadrant(source, angle)
            ElseIf angle >= 90 AndAlso angle <= 179.9F Then
                Return RotateSecondQuadrant(source, angle)
            ElseIf angle >= 180 AndAlso angle <= 269.9F Then
                Return RotateThirdQuadrant(source, angle)
            ElseIf angle >= 270 AndAlso angle <= 359.9F Then
                Return RotateFourthQuadrant(source, angle)
            End If
            Return source
        Catch ex As Exception
            Throw
        End Try
    End Function
    Private Function RotateFirstQuadrant(ByVal source As Image, ByVal angle As Single) As Image
        Dim radians As Double '旋转的弧度 
        radians = angle / 180 * Pi
        Dim newWidth As Integer, newHeight As Integer
        ' For a 100x50 image at 30°, width is 100·0.866 + 50·0.5 ≈ 111 and height is 100·0.5 +
        ' 50·0.866 ≈ 93; assigning to Integer rounds.
        newWidth = source.Width * Math.Cos(radians) + source.Height * Math.Sin(radians)
        newHeight = source.Width * Math.Sin(radians) + source.Height * Math.Cos(radians)
        ' This format has no alpha channel, so the corners outside the rotated picture cannot be
        ' transparent.
        Dim o As New Bitmap(newWidth, newHeight, Imaging.PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(o)
        ' RotateTransform turns clockwise on screen, which swings the bottom-left corner to x =
        ' -height·sin; this shift pulls it back to zero.
        g.TranslateTransform(source.Height * Math.Sin(radians), 0)
        g.RotateTransform(angle)
        g.DrawImage(source, New Rectangle(0, 0, source.Width, source.Height))
        g.Dispose()
        Return o
    End Function
    Private Function RotateSecondQuadrant(ByVal source As Image, ByVal angle As Single) As Image
        Dim radians As Double '旋转的弧度 
        ' Only the angle past 90 is used, so width and height trade formulas; at 120° the radians
        ' equal those of 30°.
        radians = (angle - 90) / 180 * Pi
        Dim g As Graphics, newHeight As Integer, newWidth As Integer
        newHeight = source.Width * Math.Cos(radians) + source.Height * Math.Sin(radians)
        newWidth = source.Width * Math.Sin(radians) + source.Height * Math.Cos(radians)
        Dim o As New Bitmap(newWidth, newHeight, Imaging.PixelFormat.Format24bppRgb)
        g = Graphics.FromImage(o)
        ' At exactly 90° the sine is zero, newWidth equals the source height, and the image sits
        ' between x 0 and that height.
        g.TranslateTransform(newWidth, source.Height * Math.Sin(radians))
        g.RotateTransform(angle)
        g.DrawImage(source, New Rectangle(0, 0, source.Width, source.Height))
        g.Dispose()
        Return o
    End Function
    Private Function RotateThirdQuadrant(ByVal source As Image, ByVal angle As Single) As Image
        Dim radians As Double '旋转的弧度 
        radians = (angle - 180) / 180 * Pi
        Dim g As Graphics, newWidth As Integer, newHeight As Integer
        newWidth = source.Width * Math.Cos(radians) + source.Height * Math.Sin(radians)
        newHeight = source.Width * Math.Sin(radians) + source.Height * Math.Cos(radians)
        Dim o As New Bitmap(newWidth, newHeight, Imaging.PixelFormat.Format24bppRgb)
        g = Graphics.FromImage(o)
        ' Past 180° the image is upside down, so the origin moves to the bottom of the canvas.
        g.TranslateTransform(source.Width * Math.Cos(radians), newHeight)
        g.RotateTransform(angle)
        g.DrawImage(source, New Rectangle(0, 0, source.Width, source.Height))
        g.Dispose()
        Return o
    End Function
    Private Function RotateFourthQuadrant(ByVal source As Image, ByVal angle As Single) As Image
        Dim radians As Double
        '旋转的弧度 
        radians = (angle - 270) / 180 * Pi
        Dim g As Graphics, newHeight As Integer, newWidth As Integer
        newHeight = source.Width * Math.Cos(radians) + source.Height * Math.Sin(radians)
        newWidth = source.Width * Math.Sin(radians) + source.Height * Math.Cos(radians)
        Dim o As New Bitmap(newWidth, newHeight, Imaging.PixelFormat.Format24bppRgb)
        g = Graphics.FromImage(o)
        ' In this quadrant the top edge points upward, so the origin drops by width·cos.
        g.TranslateTransform(0, source.Width * Math.Cos(radians))
        g.RotateTransform(angle)
        g.DrawImage(source, New Rectangle(0, 0, source.Width, source.Height))
        g.Dispose()
        Return o
    End Function
End Module
End Namespace
