' Holds the state of one puzzle square: a value, a group number and group total, a row and column,
' and pencil-mark flags. Setting row or col also sets the read-only y or x position at 100 units
' per step, so position and grid place stay in step.
Imports System.Drawing.Drawing2D

Public Class cell
    Dim number As Integer
    Dim groupTotal As Integer
    Dim groupNumber As Integer
    Dim image As Image
    Dim rowVal As Long
    Dim colVal As Long
    Dim xpos As Long
    Dim ypos As Long
    ''' <summary>
    ''' Indices 0 through 9 are valid, enough for marks numbered 1 to 9.
    ''' </summary>
    Dim pencilMarks(9) As Boolean
    Default Public Property pencilmark(ByVal number As Integer)
        Get
            Return (pencilMarks(number))

        End Get
        Set(ByVal value)
            pencilMarks(value) = Not pencilMarks(value)
        End Set
    End Property

    Public Property groupnum() As Integer
        Get
            groupnum = groupNumber
        End Get
        Set(value As Integer)
            groupNumber = value
        End Set
    End Property
    Public Property groupTot() As Integer
        Get
            groupTot = groupTotal
        End Get
        Set(value As Integer)
            groupTotal = value
        End Set
    End Property

    Public Property val() As Integer
        Get
            val = number


        End Get
        Set(value As Integer)
            number = value
        End Set
    End Property
    Public ReadOnly Property x() As Long
        Get

            Return (xpos)


        End Get

    End Property
    Public ReadOnly Property y() As Long
        Get

            Return (ypos)


        End Get
    End Property

    Public Property row() As Integer
        Get
            row = rowVal
        End Get
        Set(value As Integer)
            rowVal = value
            ' Position follows the row at 100 units each, so row 3 gives y 300; col does the same
            ' for x.
            ypos = (row * 100)
        End Set
    End Property

    Public Property col() As Integer
        Get
            col = colVal
        End Get
        Set(value As Integer)
            colVal = value
            xpos = (colVal * 100)
        End Set
    End Property


End Class
