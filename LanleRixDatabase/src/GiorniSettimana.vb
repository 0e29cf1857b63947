''' <summary>
''' Weekdays stored in one byte, Monday 1 through Sunday 7, unlike DayOfWeek.
''' </summary>
Public Enum GiorniSettimana As Byte
    LUNEDI = 1
    MARTEDI = 2
    MERCOLEDI = 3
    GIOVEDI = 4
    VENERDI = 5
    SABATO = 6
    DOMENICA = 7
End Enum
