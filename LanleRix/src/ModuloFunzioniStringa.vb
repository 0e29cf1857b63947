''' <summary>
''' Builds display strings: it trims and caps free-text input, takes the last segment of a
''' backslash-separated path, and composes comma-separated descriptions of a hardware item from its
''' identifiers. The four hardware builders share one pattern. They test each identifier in a fixed
''' order, and each non-blank one (or a GUID other than ModuloInizio.GUID_NULLO) appends a label
''' from My.Resources followed by the value in single quotes. A comma is added only when some
''' earlier field in the order was non-blank. The "350" variants drop the MAC address and add a
''' second serial number and two IMEI values, while the "Estesa" variants can put type, manufacturer
''' and model in front.
''' </summary>
Module ModuloFunzioniStringa

    'routine per la normalizzazione della stringa inserita in un campo di immissione free-text
    Public Function NormalizzaCampoFreeText(ByVal Stringa As String) As String

        ' Limit on the kept characters, measured after trimming.
        Dim Lungh As Int16 = 100 'la lunghezza massima del campo free text è 100

        ' Trim runs first, so leading and trailing spaces never count toward the limit.
        Stringa = Trim(Stringa)

        'effettua semplicemente un troncamento della stringa in caso di eccedenza
        If Len(Stringa) > Lungh Then

            ' The marker is added after the cut, so the result can be longer than the limit: a
            ' 130-character input returns its first 100 characters plus " ...", which is 104
            ' characters.
            NormalizzaCampoFreeText = Microsoft.VisualBasic.Left(Stringa, Lungh) + " ..."

        Else

            NormalizzaCampoFreeText = Stringa

        End If

    End Function
    'routine per il ritorno della stringa che contiene il nome del file senza il path assoluto
    Public Function StringaNomeFileSenzaPath(ByVal StringaPathCompleto As String) As String

        'assume che la stringa passata in input abbia la sintassi di un path (ver. 1) come definita dall'expression builder
        Dim StringaNome As String = ""
        ' Character index, 1-based as Mid expects.
        Dim c As Integer

        ' Scans from the last character backwards, so only the text after the final backslash is
        ' collected; an empty input skips the loop and returns "".
        For c = Len(StringaPathCompleto) To 1 Step -1

            ' Stops at the first backslash met from the right: "C:\dati\file.txt" gives
            ' "file.txt", a string with no backslash comes back whole, and a trailing backslash
            ' gives "".
            If Mid(StringaPathCompleto, c, 1) = "\" Then Exit For

            ' Prepending keeps the characters in their original order even though they are read
            ' right to left.
            StringaNome = Mid(StringaPathCompleto, c, 1) + StringaNome

        Next c

        Return StringaNome

    End Function

    Public Function StringaOggettoHardwareRidotta(ByVal NomeNetBIOS As String, ByVal SerialNumber As String, ByVal Matricola As String, ByVal IndirizzoMAC As String, ByVal UUID As Guid) As String

        ' Empty start, so an item with no usable identifier yields "".
        Dim StringaHardware As String = ""

        If Trim(NomeNetBIOS) <> "" Then

            StringaHardware = StringaHardware + My.Resources.Nome_NetBIOS + " '" + NomeNetBIOS + "'"

        End If

        ' The first branch applies when no earlier field was written and needs no comma. The
        ' ElseIf covers the case where an earlier field is non-blank and so already in the string.
        If Trim(SerialNumber) <> "" And Trim(NomeNetBIOS) = "" Then

            StringaHardware = StringaHardware + My.Resources.Serial_number + " '" + SerialNumber + "'"

        ElseIf Trim(SerialNumber) <> "" Then

            StringaHardware = StringaHardware + ", " + My.Resources.Serial_number + " '" + SerialNumber + "'"

        End If

        ' Blank is judged after Trim, but the value is written untrimmed. Example: NetBIOS and
        ' serial blank, Matricola "M7" gives "<Matricola label> 'M7'" with no leading comma.
        If Trim(Matricola) <> "" And Trim(NomeNetBIOS) = "" And Trim(SerialNumber) = "" Then

            StringaHardware = StringaHardware + My.Resources.Matricola + " '" + Matricola + "'"

        ElseIf Trim(Matricola) <> "" Then

            StringaHardware = StringaHardware + ", " + My.Resources.Matricola + " '" + Matricola + "'"

        End If

        If Trim(IndirizzoMAC) <> "" And Trim(NomeNetBIOS) = "" And Trim(SerialNumber) = "" And Trim(Matricola) = "" Then

            StringaHardware = StringaHardware + My.Resources.Indirizzo_MAC + " '" + IndirizzoMAC + "'"

        ElseIf Trim(IndirizzoMAC) <> "" Then

            StringaHardware = StringaHardware + ", " + My.Resources.Indirizzo_MAC + " '" + IndirizzoMAC + "'"

        End If

        ' The UUID counts as present when it differs from GUID_NULLO, and it is written with
        ' Guid.ToString's default hyphenated format. It only opens the string when all four text
        ' fields are blank.
        If UUID <> ModuloInizio.GUID_NULLO And Trim(IndirizzoMAC) = "" And Trim(NomeNetBIOS) = "" And Trim(SerialNumber) = "" And Trim(Matricola) = "" Then

            StringaHardware = StringaHardware + My.Resources.UUID + " '" + UUID.ToString + "'"

        ElseIf UUID <> ModuloInizio.GUID_NULLO Then

            StringaHardware = StringaHardware + ", " + My.Resources.UUID + " '" + UUID.ToString + "'"

        End If

        Return StringaHardware

    End Function

    ''' <summary>
    ''' Uses the String.Trim instance method rather than the Trim function, so every string argument
    ''' must be non-Nothing or a NullReferenceException is raised.
    ''' </summary>
    Public Function StringaOggettoHardwareRidotta350(ByVal NomeNetBIOS As String, ByVal SerialNumber As String, ByVal SerialNumber2 As String, ByVal Matricola As String, ByVal UUID As Guid, ByVal IMEI As String, ByVal IMEI2 As String) As String

        Dim StringaHardware As String = ""

        If NomeNetBIOS.Trim <> "" Then

            StringaHardware = StringaHardware + My.Resources.Nome_NetBIOS + " '" + NomeNetBIOS + "'"

        End If

        If SerialNumber.Trim <> "" And NomeNetBIOS.Trim = "" Then

            StringaHardware = StringaHardware + My.Resources.Serial_number & " '" & SerialNumber & "'"

        ElseIf SerialNumber.Trim <> "" Then

            StringaHardware = StringaHardware + ", " + My.Resources.Serial_number & " '" & SerialNumber & "'"

        End If

        ' The second serial shares the serial label, with " (2)" added to tell it apart; it opens
        ' the string only if NetBIOS and the first serial are both blank.
        If SerialNumber2.Trim <> "" And SerialNumber.Trim = "" And NomeNetBIOS.Trim = "" Then

            StringaHardware = StringaHardware + My.Resources.Serial_number & " (2)" & " '" & SerialNumber2 & "'"

        ElseIf SerialNumber2.Trim <> "" Then

            StringaHardware = StringaHardware + ", " & My.Resources.Serial_number & " (2)" & " '" & SerialNumber2 & "'"

        End If

        ' Matricola needs every field before it (NetBIOS and both serials) blank to go first
        ' without a comma.
        If Matricola.Trim <> "" And SerialNumber2.Trim = "" And SerialNumber.Trim = "" And NomeNetBIOS.Trim = "" Then

            StringaHardware = StringaHardware + My.Resources.Matricola + " '" + Matricola + "'"

        ElseIf Matricola.Trim <> "" Then

            StringaHardware = StringaHardware + ", " + My.Resources.Matricola + " '" + Matricola + "'"

        End If

        If UUID <> ModuloInizio.GUID_NULLO And Matricola.Trim = "" And SerialNumber2.Trim = "" And SerialNumber.Trim = "" And NomeNetBIOS.Trim = "" Then

            StringaHardware = StringaHardware + My.Resources.UUID + " '" + UUID.ToString + "'"

        ElseIf UUID <> ModuloInizio.GUID_NULLO Then

            StringaHardware = StringaHardware + ", " + My.Resources.UUID + " '" + UUID.ToString + "'"

        End If

        ' IMEI follows the UUID, so its first-item test also needs the UUID to equal GUID_NULLO.
        ' ToString on a String yields the same text.
        If IMEI.Trim <> "" And UUID = ModuloInizio.GUID_NULLO And Matricola.Trim = "" And SerialNumber2.Trim = "" And SerialNumber.Trim = "" And NomeNetBIOS.Trim = "" Then

            StringaHardware = StringaHardware + My.Resources.IMEI + " '" + IMEI.ToString + "'"

        ElseIf IMEI.Trim <> "" Then

            StringaHardware = StringaHardware + ", " + My.Resources.IMEI + " '" + IMEI.ToString + "'"

        End If

        ' Last field: it goes first only when every other input, including the first IMEI, is
        ' blank.
        If IMEI2.Trim <> "" And IMEI.Trim = "" And UUID = ModuloInizio.GUID_NULLO And Matricola.Trim = "" And SerialNumber2.Trim = "" And SerialNumber.Trim = "" And NomeNetBIOS.Trim = "" Then

            StringaHardware = StringaHardware + My.Resources.IMEI + " (2) '" + IMEI2.ToString + "'"

        ElseIf IMEI2.Trim <> "" Then

            StringaHardware = StringaHardware + ", " + My.Resources.IMEI + " (2) '" + IMEI2.ToString + "'"

        End If

        Return StringaHardware

    End Function

    Public Function StringaOggettoHardwareEstesa(ByVal DescrizioneTipo As String, ByVal DescrizioneProduttore As String, ByVal DescrizioneModello As String, ByVal NomeNetBIOS As String, ByVal SerialNumber As String, ByVal Matricola As String, ByVal IndirizzoMAC As String, ByVal UUID As Guid) As String

        Dim StringaHardware As String = ""

        ' The description prefix is used only when all three parts are non-blank; if any one is
        ' blank, none of them appear.
        If Trim(DescrizioneTipo) <> "" And Trim(DescrizioneProduttore) <> "" And Trim(DescrizioneModello) <> "" Then

            ' The trailing space separates the prefix from the first identifier, which carries no
            ' comma. Example: "Tipo Prod Mod " followed by "<Nome_NetBIOS label> 'WS01'".
            StringaHardware = DescrizioneTipo + " " + DescrizioneProduttore + " " + DescrizioneModello + " "

        End If

        If Trim(NomeNetBIOS) <> "" Then

            StringaHardware = StringaHardware + My.Resources.Nome_NetBIOS + " '" + NomeNetBIOS + "'"

        End If

        If Trim(SerialNumber) <> "" And Trim(NomeNetBIOS) = "" Then

            StringaHardware = StringaHardware + My.Resources.Serial_number + " '" + SerialNumber + "'"

        ElseIf Trim(SerialNumber) <> "" Then

            StringaHardware = StringaHardware + ", " + My.Resources.Serial_number + " '" + SerialNumber + "'"

        End If

        If Trim(Matricola) <> "" And Trim(NomeNetBIOS) = "" And Trim(SerialNumber) = "" Then

            StringaHardware = StringaHardware + My.Resources.Matricola + " '" + Matricola + "'"

        ElseIf Trim(Matricola) <> "" Then

            StringaHardware = StringaHardware + ", " + My.Resources.Matricola + " '" + Matricola + "'"

        End If

        ' The MAC address is the fourth identifier and opens the list only when NetBIOS, serial
        ' and Matricola are all blank.
        If Trim(IndirizzoMAC) <> "" And Trim(NomeNetBIOS) = "" And Trim(SerialNumber) = "" And Trim(Matricola) = "" Then

            StringaHardware = StringaHardware + My.Resources.Indirizzo_MAC + " '" + IndirizzoMAC + "'"

        ElseIf Trim(IndirizzoMAC) <> "" Then

            StringaHardware = StringaHardware + ", " + My.Resources.Indirizzo_MAC + " '" + IndirizzoMAC + "'"

        End If

        ' Same GUID_NULLO test as the reduced version; the prefix never affects whether a comma is
        ' added.
        If UUID <> ModuloInizio.GUID_NULLO And Trim(IndirizzoMAC) = "" And Trim(NomeNetBIOS) = "" And Trim(SerialNumber) = "" And Trim(Matricola) = "" Then

            StringaHardware = StringaHardware + My.Resources.UUID + " '" + UUID.ToString + "'"

        ElseIf UUID <> ModuloInizio.GUID_NULLO Then

            StringaHardware = StringaHardware + ", " + My.Resources.UUID + " '" + UUID.ToString + "'"

        End If

        Return StringaHardware

    End Function

    Public Function StringaOggettoHardwareEstesa350(ByVal DescrizioneTipo As String, ByVal DescrizioneProduttore As String, ByVal DescrizioneModello As String, ByVal NomeNetBIOS As String, ByVal SerialNumber As String, ByVal SerialNumber2 As String, ByVal Matricola As String, ByVal UUID As Guid, ByVal IMEI As String, ByVal IMEI2 As String) As String

        Dim StringaHardware As String = ""

        ' Same all-or-nothing prefix rule as the non-350 extended version, but with instance Trim,
        ' so none of the arguments may be Nothing.
        If DescrizioneTipo.Trim <> "" And DescrizioneProduttore.Trim <> "" And DescrizioneModello.Trim <> "" Then

            StringaHardware = DescrizioneTipo + " " + DescrizioneProduttore + " " + DescrizioneModello + " "

        End If

        If NomeNetBIOS.Trim <> "" Then

            StringaHardware = StringaHardware + My.Resources.Nome_NetBIOS + " '" + NomeNetBIOS + "'"

        End If

        If SerialNumber.Trim <> "" And NomeNetBIOS.Trim = "" Then

            StringaHardware = StringaHardware + My.Resources.Serial_number & " '" & SerialNumber & "'"

        ElseIf SerialNumber.Trim <> "" Then

            StringaHardware = StringaHardware + ", " + My.Resources.Serial_number & " '" & SerialNumber & "'"

        End If

        If SerialNumber2.Trim <> "" And SerialNumber.Trim = "" And NomeNetBIOS.Trim = "" Then

            ' Second serial, labelled with " (2)", goes first only after blank NetBIOS and first
            ' serial.
            StringaHardware = StringaHardware + My.Resources.Serial_number & " (2)" & " '" & SerialNumber2 & "'"

        ElseIf SerialNumber2.Trim <> "" Then

            StringaHardware = StringaHardware + ", " + My.Resources.Serial_number & " (2)" & " '" & SerialNumber2 & "'"

        End If

        ' The condition names the earlier fields in a different order but tests the same set as
        ' the reduced 350 version.
        If Matricola.Trim <> "" And NomeNetBIOS.Trim = "" And SerialNumber2.Trim = "" And SerialNumber.Trim = "" Then

            StringaHardware = StringaHardware + My.Resources.Matricola + " '" + Matricola + "'"

        ElseIf Matricola.Trim <> "" Then

            StringaHardware = StringaHardware + ", " + My.Resources.Matricola + " '" + Matricola + "'"

        End If

        If UUID <> ModuloInizio.GUID_NULLO And NomeNetBIOS.Trim = "" And SerialNumber2 = "" And SerialNumber.Trim = "" And Matricola.Trim = "" Then

            StringaHardware = StringaHardware + My.Resources.UUID + " '" + UUID.ToString + "'"

        ElseIf UUID <> ModuloInizio.GUID_NULLO Then

            StringaHardware = StringaHardware + ", " + My.Resources.UUID + " '" + UUID.ToString + "'"

        End If

        ' IMEI opens the identifier list only when the UUID is GUID_NULLO and all earlier text
        ' fields are empty.
        If IMEI.Trim <> "" And UUID = ModuloInizio.GUID_NULLO And NomeNetBIOS.Trim = "" And SerialNumber2 = "" And SerialNumber.Trim = "" And Matricola.Trim = "" Then

            StringaHardware = StringaHardware + My.Resources.IMEI + " '" + IMEI.ToString + "'"

        ElseIf IMEI.Trim <> "" Then

            StringaHardware = StringaHardware + ", " + My.Resources.IMEI + " '" + IMEI.ToString + "'"

        End If

        If IMEI2.Trim <> "" And IMEI.Trim = "" And UUID = ModuloInizio.GUID_NULLO And NomeNetBIOS.Trim = "" And SerialNumber2 = "" And SerialNumber.Trim = "" And Matricola.Trim = "" Then

            ' The second IMEI reuses the IMEI label followed by " (2)".
            StringaHardware = StringaHardware + My.Resources.IMEI + " (2) '" + IMEI2.ToString + "'"

        ElseIf IMEI2.Trim <> "" Then

            StringaHardware = StringaHardware + ", " + My.Resources.IMEI + " (2) '" + IMEI2.ToString + "'"

        End If

        Return StringaHardware

    End Function

End Module
