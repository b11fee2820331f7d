Imports System.Drawing
Imports TH1000

''' <summary>CurveCtrl plots what DrawItem gets over its grid and axes.</summary>
Public Class CurveCtrlTests

    <Fact>
    Public Sub PlotsItsValuesOverGridAndAxesAndGrowsItsScale()
        Using form As New Form With {.ClientSize = New Size(300, 200)}
            Dim curve As New CurveCtrl With {.XAxisEnable = True}
            form.Controls.Add(curve)
            form.Show()
            curve.Size = New Size(200, 150)
            Application.DoEvents()
            curve.DrawItem(0.5F)
            curve.DrawItem(0.5F)
            ' 200 x 150 with a scale of 1: the newest values at the right edge, 0.5 half-way up.
            Assert.True(IsCurve(curve, 199, 37) OrElse IsCurve(curve, 199, 38))
            Assert.False(IsCurve(curve, 199, 75))
            curve.DrawItem(2)
            ' The scale grows to 2, so 0.5 moves down to a quarter of the half-height.
            Assert.True(IsCurve(curve, 197, 56) OrElse IsCurve(curve, 197, 57))
            Assert.False(IsCurve(curve, 197, 37) OrElse IsCurve(curve, 197, 38))

            Using shot As New Bitmap(curve.Width, curve.Height)
                curve.DrawToBitmap(shot, New Rectangle(Point.Empty, curve.Size))
                Assert.Equal(Color.Green.ToArgb(), shot.GetPixel(10, 100).ToArgb())
                Assert.Equal(Color.Green.ToArgb(), shot.GetPixel(5, 75).ToArgb())
                Assert.Equal(Color.Black.ToArgb(), shot.GetPixel(5, 74).ToArgb())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub MarginKeepsCurveAndTicksOnTheAxesAndLeftToRightIsSaved()
        Using form As New Form With {.ClientSize = New Size(300, 200)}
            Dim curve As New CurveCtrl With {.GridEnable = False, .GridMargin = 5, .XAxisEnable = True, .YAxisEnable = True,
                                             .YMidValue = 50, .YGraduate = 10, .YGraduateHeight = 20, .YGraduateDouble = False}
            form.Controls.Add(curve)
            form.Show()
            curve.Size = New Size(200, 150)
            Application.DoEvents()
            curve.DrawItem(0)
            curve.DrawItem(0)
            ' 0 lies on the X axis (y = 75) whatever the margin.
            Assert.True(IsCurve(curve, 194, 75))
            Assert.False(IsCurve(curve, 194, 70))

            ' The Y axis' ticks step 10 pixels from the X axis over the whole height.
            Using shot As New Bitmap(curve.Width, curve.Height)
                curve.DrawToBitmap(shot, New Rectangle(Point.Empty, curve.Size))
                For Each y In {25, 85, 135}
                    Assert.Equal(Color.Green.ToArgb(), shot.GetPixel(70, y).ToArgb())
                Next
                Assert.Equal(Color.Black.ToArgb(), shot.GetPixel(70, 80).ToArgb())
            End Using

            curve.LeftToRight = True
            Assert.True(ComponentModel.TypeDescriptor.GetProperties(curve)("LeftToRight").ShouldSerializeValue(curve))
        End Using
    End Sub

    Private Function IsCurve(ByVal curve As CurveCtrl, ByVal x As Integer, ByVal y As Integer) As Boolean
        Return DirectCast(curve._pictureBox.Image, Bitmap).GetPixel(x, y).ToArgb() = Color.Yellow.ToArgb()
    End Function

End Class
