''' <summary>
''' Hides cells holding "-" by painting text and background in the same green. Other non-Nothing
''' values are shown black on white.
''' </summary>
Public Class ColoredTextBoxColumn
    Inherits DataGridTextBoxColumn

    ' this is for coloring out cell. I was trying to lock the 
    ' cells for a few weeks and this was one way. It was not very
    ' successful t that point.
    Protected Overrides Sub Paint(ByVal graph As Graphics, ByVal rectbounds As Rectangle, ByVal curmngrSrc As CurrencyManager, ByVal RowNumber As Integer, ByVal ForeColorBrush As Brush, ByVal BackColorBrush As Brush, ByVal AlignmentRight As Boolean)

        Dim Testvalue As Object
        Testvalue = MyBase.GetColumnValueAtRow(curmngrSrc, RowNumber)
        If Not Testvalue Is Nothing Then
            Dim value As String = Testvalue.ToString()
            If value = "-" Then
                BackColorBrush = Brushes.LightGreen
                ForeColorBrush = Brushes.LightGreen
            Else
                BackColorBrush = Brushes.White
                ForeColorBrush = Brushes.Black
            End If
        End If
        ' Base Paint takes the background brush before the foreground, so BackColorBrush is passed
        ' fifth.
        MyBase.Paint(graph, rectbounds, curmngrSrc, RowNumber, BackColorBrush, ForeColorBrush, AlignmentRight)
    End Sub
End Class
