''' <summary>
''' Holds the program-wide state shared by the forms and classes: board text, cell objects, the undo
''' history, the picker squares, drawing sizes and mode flags. square.pic_Click stores the clicked
''' position in XCLICKED and YCLICKED and shows the minis. miniSquare.Minipic_Click then reads that
''' position to change cells or grid pencil marks, so a square must be clicked before a mini.
''' </summary>
Module globalz1

    ''' <summary>
    ''' Board text indexed one higher than grid: the square at grid(y, x) is stored at cells(y + 1,
    ''' x + 1), and an empty string marks a blank.
    ''' </summary>
    Public cells(50, 50) As String
    Public c_cells(11, 11) As cell
    Public groupTots(81) As Integer
    Public groupSize(81) As Integer
    Public grouptotsdisplayed(81) As Boolean
    Public groupUsedNumbers(81, 10) As Boolean
    Public last_xx, last_yy As Long
    Public moveNUMBER, goesThisMasque As Integer
    Public canbeSAVED As Boolean = True
    Public CoMBos(55, 9) As Integer
    Public CoMBo(55, 9, 20) As String
    Public solution(9, 9) As Integer
    Public masques(600, 9, 9) As Integer
    Public possible(9, 9) As String
    ''' <summary>
    ''' Undo history, filled from index 1 because moveNUMBER is incremented before each write;
    ''' moveNumberX takes the row and moveNumberY the column.
    ''' </summary>
    Public moveNumberX(950) As Integer
    Public moveNumberY(950) As Integer
    Public moveOriginal(950) As String
    Public Const retrycount = 14
    Public grid(9, 9) As square
    Public fixedMasque, dragging As Boolean
    Public dragstartx, dragstarty As Long
    Public numGroups As Integer
    Public elapsedTime As Long
    Public freeTIME As Long = 1
    Public snapshotCELLS As Boolean = False
    Public INPUTMODE As Boolean
    Public CURRENTGROUPTOT, groupCOUNT As Integer
    Public ITSbroken, busy As Boolean
    Public BACKCOL As Color = Color.LightSkyBlue
    Public tickness2 As Integer = 1
    Public tickness As Integer = 4
    Public gapee = 30
    Public sizee = 42
    Public gapey As Long = 56
    Public vspac As Long = 10
    Public hspac As Long = 10
    Public putIN As Boolean
    Public DISPLAYMINIS As Boolean = False
    ''' <summary>
    ''' Picker squares laid over a clicked square; the click handlers show and hide entries 0 to 9
    ''' only.
    ''' </summary>
    Public minis(10) As miniSquare
    Public numsolns As Long
    Public nummasques As Integer
    Public registered As Boolean = False
    Public flashing As Boolean = False
    Public cheating As Boolean = False
    Public checking As Boolean = False
    Public starting As Boolean = True
    Public startingcount As Integer = 10
    Public XCLICKED, YCLICKED As Integer
    Public offscreen As System.Drawing.Bitmap
    Public PRINTERNAMESELECTED As String = "None"
    Public txtXoffset As Integer
    Public txtyoffset As Integer
    Public txtSIZE As Integer
    Public minitxtSIZE As Integer
    Public possibilitySIZE As Integer
    Public pencilTXToffset As Integer
    Public solverMODE As Boolean = False
    Public slapper, slapx, slapy, slapval As Integer
    Public boardChanged As Boolean
    Public f As Form
    Public photos As ImageList
    Public difficultyLevel As Integer
    Public characterSet As Integer = 1
    Public currentpage As Integer = 0
    Public generating As Boolean = True
    Public characterOffset As Integer = 0
End Module
