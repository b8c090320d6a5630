''' <summary>
''' Fills rows and columns 1 to 9 of c_cells with new cell objects holding their own coordinates,
''' value 0 and group 0.
''' </summary>
Module functions
    Public Sub initializeGrid()
        Dim i, j As Integer
        'initialize it...
        For i = 1 To 9
            For j = 1 To 9
                c_cells(i, j) = New cell
                c_cells(i, j).row = i
                c_cells(i, j).col = j
                c_cells(i, j).val = 0
                c_cells(i, j).groupnum = 0
            Next
        Next
    End Sub
End Module
