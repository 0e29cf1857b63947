''' <summary>
''' Extracts the file name from a backslash-separated path by scanning backward from the end for the
''' last "\" and taking everything after it, so "C:\dati\foto.jpg" gives "foto.jpg". A path ending
''' in "\" gives an empty string, and so does a path with no backslash, because the loop never
''' assigns a result. The variant without extension repeats that step, then scans the name backward
''' for the last dot and keeps what comes before it, so "foto.tar.gz" gives "foto.tar". A name with
''' no dot gives "", and so does one whose only dot comes first, such as ".ini".
''' </summary>
Module ModuloFunzioniFile
    Function RecuperaNomeFileConEstensione(StringaPercorsoCompleto As String) As String
        Dim I2 As Integer
        Dim StringaNomeFileConEstensione As String

        StringaNomeFileConEstensione = ""
        If Right(StringaPercorsoCompleto, 1) = "\" Then
            StringaNomeFileConEstensione = ""
        Else
            For I2 = Len(StringaPercorsoCompleto) To 1 Step -1
                If Mid(StringaPercorsoCompleto, I2, 1) = "\" Then
                    StringaNomeFileConEstensione = Mid(StringaPercorsoCompleto, I2 + 1, Len(StringaPercorsoCompleto))
                    Exit For
                End If
            Next
        End If
        Return StringaNomeFileConEstensione
    End Function

    Function RecuperaNomeFileSenzaEstensione(StringaPercorsoCompleto As String) As String
        Dim I2 As Integer
        Dim StringaNomeFileConEstensione As String = ""
        Dim StringaNomeFileSenzaEstensione As String = ""

        If Microsoft.VisualBasic.Right(StringaPercorsoCompleto, 1) = "\" Then
            StringaNomeFileConEstensione = ""
        Else
            For I2 = Len(StringaPercorsoCompleto) To 1 Step -1
                If Microsoft.VisualBasic.Mid(StringaPercorsoCompleto, I2, 1) = "\" Then
                    StringaNomeFileConEstensione = Mid(StringaPercorsoCompleto, I2 + 1, Len(StringaPercorsoCompleto))
                    Exit For
                End If
            Next
        End If

        I2 = Len(StringaNomeFileConEstensione)
        Do While I2 >= 1
            If Mid(StringaNomeFileConEstensione, I2, 1) = "." Then
                If I2 > 1 Then
                    StringaNomeFileSenzaEstensione = Mid(StringaNomeFileConEstensione, 1, I2 - 1)
                Else
                    StringaNomeFileSenzaEstensione = ""
                End If
                Exit Do
            End If
            I2 = I2 - 1
        Loop
        Return StringaNomeFileSenzaEstensione
    End Function
End Module
