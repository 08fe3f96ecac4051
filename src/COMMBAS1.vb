Module COMMBAS1

    ''' <summary>
    ''' Colours are stored as &amp;HBBGGRR, so red is the low byte.
    ''' </summary>
    Public Const BLACK = &H0
    Public Const RED = &HFF
    Public Const GREEN = &HFF00
    Public Const YELLOW = &HFFFF
    Public Const BLUE = &HFF0000
    Public Const MAGENTA = &HFF00FF
    Public Const CYAN = &HFFFF00
    Public Const WHITE = &HFFFFFF
    Public Const GRAY = &H8000000F

    ''' <summary>
    ''' Results of the table classes' database calls: success, a database error, and any other failure.
    ''' </summary>
    Public Const DB_OK As Integer = 0
    Public Const DB_NG As Integer = -100
    Public Const DB_ERROR As Integer = -1

End Module
