Partial Class Form1
    ''' <summary>
    ''' Sketches (final False) or draws the final map (final True) from temp(), which drawmap_prepare fills.
    ''' </summary>
    Public Function drawmap(ByVal toprecord As Integer, ByVal final As Boolean, ByVal calc As Boolean, ByVal balance As Boolean) As Integer
        Throw New NotImplementedException("drawmap: issue 'Form1.drawmap: sketch, calculate, balance and draw the final map'")
    End Function
End Class
