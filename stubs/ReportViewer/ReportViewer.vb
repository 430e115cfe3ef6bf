' Stand-in for Microsoft's ReportViewer: a control that renders a local report as lines of text,
' shows them, and prints them through the system's print dialog.
Imports System.Drawing.Printing

Public Enum ZoomMode
    Percent
    PageWidth
End Enum

Public Class RenderingCompleteEventArgs
    Inherits EventArgs
End Class

Public Class ReportViewer
    Inherits Control

    Private lines As New List(Of String)

    Public Event RenderingComplete As EventHandler(Of RenderingCompleteEventArgs)

    Public ReadOnly Property LocalReport As New LocalReport
    Public Property ZoomMode As ZoomMode
    Public Property DocumentMapWidth As Integer

    ''' <summary>Renders the report, shows its lines and raises RenderingComplete.</summary>
    Public Sub RefreshReport()
        lines = LocalReport.Render()
        Text = String.Join(Environment.NewLine, lines)
        Invalidate()
        RaiseEvent RenderingComplete(Me, New RenderingCompleteEventArgs())
    End Sub

    ''' <summary>Shows the print dialog for the rendered lines and prints them on OK.</summary>
    Public Function PrintDialog() As DialogResult
        Using document As New PrintDocument(), dialog As New System.Windows.Forms.PrintDialog()
            AddHandler document.PrintPage, Sub(sender, e) DrawLines(e.Graphics, e.MarginBounds.Location)
            dialog.Document = document
            Dim result = dialog.ShowDialog()
            If result = DialogResult.OK Then document.Print()
            Return result
        End Using
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        DrawLines(e.Graphics, Point.Empty)
    End Sub

    Private Sub DrawLines(graphics As Graphics, origin As Point)
        Dim y = origin.Y
        For Each line In lines
            graphics.DrawString(line, Font, Brushes.Black, origin.X, y)
            y += Font.Height
        Next
    End Sub
End Class
