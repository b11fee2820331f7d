' Stand-in for the ActiveX chart control AxTeeChart.AxTChart, which needs COM and can't be had
' here. It keeps the points given to each series and draws each series as a line scaled to the
' control. Only the members that TH1000 calls are here.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Public Class AxTChart
    Inherits Control
    Implements ISupportInitialize

    Private ReadOnly _series As New List(Of Series)
    Private ReadOnly _colors() As Color = {Color.Red, Color.Blue, Color.Green, Color.Orange}

    Public Sub New()
        DoubleBuffered = True
        ResizeRedraw = True
        BackColor = Color.White
    End Sub

    Public Property OcxState As AxHost.State

    ''' <summary>
    ''' Setting Visible changes nothing in this stub, which draws no legend, unlike TeeChart, which
    ''' shows or hides it.
    ''' </summary>
    Public ReadOnly Property Legend As New Legend

    ''' <summary>The series at index, made on first use.</summary>
    Public ReadOnly Property Series(ByVal index As Integer) As Series
        Get
            While _series.Count <= index
                _series.Add(New Series(Me))
            End While
            Return _series(index)
        End Get
    End Property

    Public Sub ClearChart()
        _series.Clear()
        Invalidate()
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim minX = Single.MaxValue, maxX = Single.MinValue, minY = Single.MaxValue, maxY = Single.MinValue
        For Each s In _series
            For Each p In s.Points
                minX = Math.Min(minX, p.X) : maxX = Math.Max(maxX, p.X)
                minY = Math.Min(minY, p.Y) : maxY = Math.Max(maxY, p.Y)
            Next
        Next
        If minX > maxX Then Return
        If maxX = minX Then maxX = minX + 1
        If maxY = minY Then maxY = minY + 1 : minY -= 1
        Dim r = ClientRectangle
        r.Inflate(-10, -10)
        e.Graphics.DrawRectangle(Pens.Gray, r)
        For i = 0 To _series.Count - 1
            Dim pts = _series(i).Points.ConvertAll(Function(p) New PointF(
                r.Left + (p.X - minX) / (maxX - minX) * r.Width,
                r.Bottom - (p.Y - minY) / (maxY - minY) * r.Height))
            If pts.Count > 1 Then
                Using pen As New Pen(_colors(i Mod _colors.Length), 2)
                    e.Graphics.DrawLines(pen, pts.ToArray())
                End Using
            End If
        Next
    End Sub
End Class

Public Class Legend
    Public Property Visible As Boolean
End Class

Public Class Series
    Private ReadOnly _chart As Control

    Friend Sub New(ByVal chart As Control)
        _chart = chart
    End Sub

    Public ReadOnly Property Points As New List(Of PointF)

    ''' <summary>
    ''' This stub ignores label and color, whereas TeeChart's AddXY keeps the label with the point
    ''' and colours the point with them.
    ''' </summary>
    Public Function AddXY(ByVal x As Double, ByVal y As Double, ByVal label As String, ByVal color As Integer) As Integer
        Points.Add(New PointF(CSng(x), CSng(y)))
        _chart.Invalidate()
        Return Points.Count - 1
    End Function
End Class

''' <summary>The chart's constants, which main.vb imports.</summary>
Public NotInheritable Class TChartConstants
End Class
