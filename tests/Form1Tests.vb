Imports Xunit

Public Class Form1Tests

    ' 計算せよ draws on the screen through CreateGraphics, so the picture is read back from the screen.
    <Fact>
    Public Sub ButtonDrawsRisingConsumptionPathWithAxes()
        Using form As New VBDSGE01.Form1()
            form.Show()
            Application.DoEvents()
            Dim box = form.Controls("PictureBox1")
            CType(form.Controls("Button1"), Button).PerformClick()
            Using shot As New Bitmap(box.Width, box.Height)
                Using g = Graphics.FromImage(shot)
                    g.CopyFromScreen(box.PointToScreen(Point.Empty), Point.Empty, shot.Size)
                End Using
                ' The scan runs column by column, top to bottom, so firstX and firstY mark the
                ' leftmost red pixel (the topmost one in its column), and topX marks the first
                ' column with red in rows 0 to 2.
                Dim firstX = -1, firstY = -1, topX = -1
                For x = 0 To shot.Width - 1
                    For y = 0 To shot.Height - 1
                        Dim c = shot.GetPixel(x, y)
                        ' Any strongly red pixel counts as the path, which allows for slight
                        ' colour shifts in the screen copy.
                        If c.R > 200 AndAlso c.G < 80 AndAlso c.B < 80 Then
                            If firstX < 0 Then firstX = x : firstY = y
                            If topX < 0 AndAlso y <= 2 Then topX = x
                        End If
                    Next
                Next
                ' The path must start within five pixels of the left edge and near row 100.
                Assert.InRange(firstX, 0, 5)
                Assert.InRange(firstY, 95, 101)
                Assert.True(topX > firstX + 20, "the path never reaches the top rows further right")
                ' Sampling every tenth column from 10 onward checks for a black horizontal axis at
                ' row 100 and no black at row 120.
                For x = 10 To shot.Width - 1 Step 10
                    Assert.Equal(Color.Black.ToArgb(), shot.GetPixel(x, 100).ToArgb())
                    Assert.NotEqual(Color.Black.ToArgb(), shot.GetPixel(x, 120).ToArgb())
                Next
            End Using
        End Using
    End Sub

End Class
