Imports Inventor
Imports System.Drawing.Drawing2D

''' <summary>
''' Turns the typed text into closed outlines of connected sketch lines in oSketch, sized by the height
''' (sketch units, centimetres) and placed against the sketch origin as the justification says.
''' </summary>
Public Class EngraveTextDialog

    ''' <summary>The sketch to engrave into; Nothing when no planar sketch is in edit.</summary>
    Public oSketch As Inventor.PlanarSketch

    ''' <summary>
    ''' libgdiplus rounds outlines to 1/64 of the em size, so the path is built this large and scaled down.
    ''' </summary>
    Private Const OutlineEmSize As Single = 1000

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click

        Dim dHeight As Double
        If txtTextToEngrave.Text = "" Then
            MsgBox("Enter the text to engrave.")
            Exit Sub
        End If
        If Not Double.TryParse(txtHeight.Text, dHeight) OrElse dHeight <= 0 Then
            MsgBox("The height must be a positive number.")
            Exit Sub
        End If
        If oSketch Is Nothing Then
            MsgBox("A planar sketch must be in edit to engrave text.")
            Exit Sub
        End If

        For Each oFigure As List(Of EngraveLineSegment) In GetTextOutline(txtTextToEngrave.Text, dHeight)
            AddClosedProfile(oFigure)
        Next
        Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub EngraveTextDialog_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' The Engrave Text handler disabled user interaction before showing the dialog.
        g_inventorApplication.UserInterfaceManager.UserInteractionDisabled = False
    End Sub

    ''' <summary>
    ''' Outlines the text and returns each figure as a closed loop of segments in sketch coordinates: the em
    ''' size scaled to the height, y flipped so that the text reads upright, the bounds justified to the origin.
    ''' </summary>
    Private Function GetTextOutline(ByVal sText As String, ByVal dHeight As Double) As List(Of List(Of EngraveLineSegment))

        Dim oPath As New GraphicsPath
        oPath.AddString(sText, Font.FontFamily, FontStyle.Regular, OutlineEmSize, New PointF(0, 0), StringFormat.GenericTypographic)
        oPath.Flatten()

        Dim dScale As Double = dHeight / OutlineEmSize
        Dim oBounds As RectangleF = oPath.GetBounds()
        Dim dOriginX As Double = If(rbLeft.Checked, oBounds.Left, If(rbCenter.Checked, oBounds.Left + oBounds.Width / 2, oBounds.Right))
        Dim dOriginY As Double = If(rbTop.Checked, oBounds.Top, If(rbMiddle.Checked, oBounds.Top + oBounds.Height / 2, oBounds.Bottom))

        Dim oPoints() As PointF = oPath.PathPoints
        Dim oSketchPoints(oPoints.Length - 1) As System.Windows.Point
        For i As Integer = 0 To oPoints.Length - 1
            oSketchPoints(i) = New System.Windows.Point((oPoints(i).X - dOriginX) * dScale, (dOriginY - oPoints(i).Y) * dScale)
        Next

        ' libgdiplus reports some figures as open, so every figure is closed from its last point to its first.
        Dim oFigures As New List(Of List(Of EngraveLineSegment))
        Dim oIterator As New GraphicsPathIterator(oPath)
        Dim iStart, iEnd As Integer
        Dim bClosed As Boolean
        Do While oIterator.NextSubpath(iStart, iEnd, bClosed) > 0
            Dim oFigure As New List(Of EngraveLineSegment)
            For i As Integer = iStart To iEnd
                oFigure.Add(New EngraveLineSegment(oSketchPoints(i), oSketchPoints(If(i = iEnd, iStart, i + 1))))
            Next
            oFigures.Add(oFigure)
        Loop
        Return oFigures

    End Function

    ''' <summary>
    ''' Adds the segments as a chain of lines, each starting on the previous line's end point and the last
    ''' ending on the first line's start point, so that the outline is a closed profile. Zero-length
    ''' segments are skipped, since Inventor refuses a line of no length.
    ''' </summary>
    Private Sub AddClosedProfile(ByVal oFigure As List(Of EngraveLineSegment))

        Dim oTG As TransientGeometry = g_inventorApplication.TransientGeometry
        Dim oSegments As List(Of EngraveLineSegment) = oFigure.Where(Function(s) s.P1 <> s.P2).ToList()
        Dim oFirstLine As SketchLine = Nothing
        Dim oLastLine As SketchLine = Nothing

        For i As Integer = 0 To oSegments.Count - 1
            Dim oStart As Object = If(oLastLine Is Nothing, oTG.CreatePoint2d(oSegments(i).P1.X, oSegments(i).P1.Y), oLastLine.EndSketchPoint)
            Dim oEnd As Object = If(i > 0 AndAlso i = oSegments.Count - 1, oFirstLine.StartSketchPoint, oTG.CreatePoint2d(oSegments(i).P2.X, oSegments(i).P2.Y))
            oLastLine = oSketch.SketchLines.AddByTwoPoints(oStart, oEnd)
            If oFirstLine Is Nothing Then oFirstLine = oLastLine
        Next

    End Sub

End Class
