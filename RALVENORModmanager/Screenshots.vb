''' <summary>
''' Shows an image in Form1.DisplayControl and zooms it. The trkZoom value sets an exponential zoom
''' factor, and ApplyZoom resizes the display control to the scaled image size. KeepMiddle then
''' scrolls ScrollContainer so the point at the centre of the view stays centred, using the ratio
''' between the old and new zoom that ApplyZoom keeps in a static variable.
''' </summary>
Module Screenshots

    Public _GrabOffs As SizeF

    Public Sub ExchangePicSource(ByVal path As String)
        Dim mBitmap As Bitmap
        Try
            ' If the file cannot be loaded as a bitmap, the method returns and the current image
            ' stays.
            mBitmap = New Bitmap(path)
        Catch ex As Exception
            Return
        End Try

        Form1.DisplayControl.BackgroundImage.Dispose()
        Form1.DisplayControl.BackgroundImage = mBitmap
        ApplyZoom()
    End Sub

    Public Sub ApplyZoom()
        ' grafische Vorschau
        Dim z As Double = GetZoom()
        Static oldZoom As Double = 1


        Dim sz As Size = Mult(Form1.DisplayControl.BackgroundImage.Size, z).ToSize

        ' Resizes only when the scaled area is below 160,000,000 pixels; otherwise the size and
        ' oldZoom stay as they were.
        If 2000 * 80000 > CLng(sz.Width) * CLng(sz.Height) Then
            Form1.DisplayControl.Size = sz
            KeepMiddle(z / oldZoom)

            oldZoom = z

        End If
    End Sub


    Public Function GetZoom() As Double
        ' A trkZoom value of 100 gives 2, 0 gives 1, and -100 gives 0.5.
        Return 2 ^ (Form1.trkZoom.Value / 100)
    End Function

    ''' <summary>
    ''' Example: a 400x300 container gives bigHalf 200x150; a scroll position of (-100,-50) gives
    ''' dPos 300x200; a deltaZoom of 2 gives 600x400, and the new scroll position is (400,250).
    ''' </summary>
    Public Sub KeepMiddle(ByVal deltaZoom As Double)

        ' die Mitte des "freien" Bereichs
        Dim bigHalf As Size = HalfSz(Form1.ScrollContainer.Size)
        ' + ScrollOffset - Mitte = Bildpos (d.h. die negative Position) vom freien Mittelpunkt
        Dim dPos As Size = bigHalf - New Size(Form1.ScrollContainer.AutoScrollPosition)
        ' Neu berechnen nach Zoom-Änderung: 
        ' + neue ScrollOffset = 
        '       die "Bildpos" nach Zoomänderung 
        Dim dNewPos As Size = Mult(dPos, deltaZoom).ToSize
        ' Und soweit müssen wir scrollen: 
        ' - Mitte
        Form1.ScrollContainer.AutoScrollPosition = New Point(dNewPos) - bigHalf

    End Sub

    Public Function MouseLocation() As Point
        Return Form1.ScrollContainer.PointToClient(Control.MousePosition)
    End Function

    Public Function Mult(ByVal sz As SizeF, ByVal zoomValue As Double) As SizeF
        ' CInt rounds each component to a whole number.
        Mult = New SizeF(CInt(sz.Width * zoomValue), CInt(sz.Height * zoomValue))
    End Function

    Public Function Mult(ByVal pt As PointF, ByVal zoomValue As Double) As PointF
        Mult = New PointF(CInt(pt.X * zoomValue), CInt(pt.Y * zoomValue))
    End Function

    Public Function HalfSz(ByVal sz As Size) As Size
        Return New Size(sz.Width \ 2, sz.Height \ 2)
    End Function

    Public Function Scale(ByVal pt As PointF, ByVal x As Single, ByVal y As Single) As PointF
        Return New PointF(pt.X * x, pt.Y * y)
    End Function

End Module
