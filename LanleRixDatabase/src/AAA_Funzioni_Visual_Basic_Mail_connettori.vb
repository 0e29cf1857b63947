''' <summary>
''' Duplicate-check filters for workstations and hardware. DominioWorkgroupLimite and
''' DominioWorkgroup must not be Nothing, since both are trimmed on every call (And evaluates both
''' sides). The key field picked by the uniqueness rule must not be Nothing either.
''' </summary>
Module AAA_Funzioni_Visual_Basic_Mail_connettori

    ''' <summary>
    ''' Fabbrica la parte where delle stringhe di selezione che permette di verificare se esiste già un oggetto workstation nel database.
    ''' </summary>
    ''' <param name="TipoUniqueness">i parametri del servizio ti ritornano il tipo di vincolo con cui occorre valutare se la stazione che ti si para davanti già esiste. Considera che se ti identifichi in modo errato, vai a domande di ruolo e permessi in modo errato, ergo occhiuto qui.</param>
    ''' <param name="SIDOrganizzazioneLimite">se diverso da guid nullo, stai operando all'interno di un tipo abbonamento personale. occorre ignorare le postazioni di proprietà di altre organizzazioni (personali o aziendali che siano che coincidono per lo più con il nome dominio)</param>
    ''' <param name="DominioWorkgroupLimite">se stai eseguendo con tipo abbonamento aziendale, il dominio/workgroup di appartenenza della postazione. ignori ovviamente postazioni di domini/workgroup diversi</param>
    ''' <param name="DescrizionePostazione">Proprietà DescrizionePostazione dell'oggetto postazione con cui stai lavorando</param>
    ''' <param name="DominioWorkgroup">Proprietà DominioWorkgroup dell'oggetto postazione con cui stai lavorando</param>
    ''' <param name="NomeUtente">Proprietà NomeUtente dell'oggetto postazione con cui stai lavorando</param>
    ''' <param name="MatricolaAziendale">Proprietà MatricolaAziendale dell'oggetto postazione con cui stai lavorando</param>
    ''' <returns>Una stringa. eventualmente vuota se il caso non era applicabile</returns>
    Public Function StringaUniquenessPostazione(ByVal TipoUniqueness As WorkstationObjectUniquenessType, ByVal SIDOrganizzazioneLimite As Guid, ByVal DominioWorkgroupLimite As String, _
                                                ByVal DescrizionePostazione As String, ByVal DominioWorkgroup As String, ByVal NomeUtente As String, ByVal MatricolaAziendale As String) As String
        'stringa principale eventuale da non chiaare ciarpame successivo
        Dim Stringa As String = ""

        'vuoto se abbonamento personale. diverso in caso contrario
        Dim StringaLimiteOrganizzazione As String = ""

        'vuoto se abbonamento non aziendale, o azienda non in uso. diverso in caso contrario
        Dim StringaLimiteDominio As String

        '---------------------------------------------------------------------------------------------------------------------
        '|    formatto le stringhe in caso di abbonamento personale e limite aziendale per dominio-workgroup
        '---------------------------------------------------------------------------------------------------------------------

        StringaLimiteDominio = ""

        'se occorre la limitazione per abbonamento perosnale
        If SIDOrganizzazioneLimite <> GUID_NULLO Then
            ' Guid.ToString gives the 36-character hyphenated form, so the fragment reads " and
            ' SIDOrganizzazione = 'xxxxxxxx-xxxx-xxxx-xxxx-xxxxxxxxxxxx'". It starts with " and"
            ' because it is only ever appended after a where clause.
            StringaLimiteOrganizzazione = StringaLimiteOrganizzazione & " and SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"
        Else
            ' GUID_NULLO means no organization limit, so no fragment is added.
            StringaLimiteOrganizzazione = ""
        End If

        'se occorre la limitazione per abbonamento aziendale
        If DominioWorkgroupLimite.Trim <> "" And DominioWorkgroup.Trim <> "" Then
            'l'utente è interno. ci sta la limitazione
            If UCase(DominioWorkgroupLimite.Trim) = UCase(DominioWorkgroup.Trim) Then
                'esiste la limitazione e l'utente è nel limite
                StringaLimiteDominio = StringaLimiteDominio & " and upper(ltrim(rtrim('" & Replace(DominioWorkgroup, "'", "''") & "'))) = upper(ltrim(rtrim('" & Replace(DominioWorkgroupLimite.Trim, "'", "''") & "')))"
            Else
                'esiste la limitazione ma l'utente cozza col vincolo.. ergo anche questa stringa.. non mi pare lecito.
                StringaLimiteDominio = StringaLimiteDominio & " and 1 = 2"
            End If
        Else
            ' Reached when the limit or the workstation's domain is blank after trimming, and no
            ' domain restriction is added. When both are set but differ, the branch above appends
            ' " and 1 = 2", so the finished filter matches no row at all.
            StringaLimiteDominio = ""
        End If

        '---------------------------------------------------------------------------------------------------------------------
        '|    Fabbrico la stringa a seconda del tipo di uniqueness prescelto
        '---------------------------------------------------------------------------------------------------------------------
        Select Case TipoUniqueness
            ' No Case Else: any other uniqueness type leaves Stringa empty, and the function then
            ' returns an empty string.
            Case WorkstationObjectUniquenessType.DOMAIN_AND_USER
                'se il dominio workgroup non è vuoto... genero la stringa.
                If DominioWorkgroup.Trim <> "" Then
                    Stringa = "where SIDUtenteDominioAssociato = suser_sid('" & Replace(DominioWorkgroup, "'", "''") & "\" & Replace(NomeUtente, "'", "''") & "')"
                Else
                    Stringa = ""
                End If
            Case WorkstationObjectUniquenessType.DESCRIPTION
                'se la descrizione postazione non è vuota, genero la stringa
                If DescrizionePostazione.Trim <> "" Then
                    ' Both sides are trimmed and upper-cased in SQL, so "pc01 " and "PC01" count
                    ' as the same. Doubling single quotes keeps a value like l'ufficio inside the
                    ' literal as l''ufficio.
                    Stringa = "where upper(ltrim(rtrim(DescrizionePostazione))) = upper(ltrim(rtrim('" & Replace(DescrizionePostazione.Trim, "'", "''") & "')))"
                Else
                    Stringa = ""
                End If
            Case WorkstationObjectUniquenessType.REGISTRATION_NUMBER
                'se la matricola postazione non è vuota, genero la stringa
                If MatricolaAziendale.Trim <> "" Then
                    ' Same case- and space-insensitive match as the description, applied to
                    ' MatricolaAziendale.
                    Stringa = "where upper(ltrim(rtrim(MatricolaAziendale))) = upper(ltrim(rtrim('" & Replace(MatricolaAziendale, "'", "''") & "')))"
                Else
                    Stringa = ""
                End If
        End Select

        '---------------------------------------------------------------------------------------------------------------------
        '|   aggiungo le stringhe relative ai limiti solo se la stringa attuale aveva un senso (ad esempio domain workgroup != ""
        '---------------------------------------------------------------------------------------------------------------------
        If Stringa.Trim <> "" Then
            ' The limits begin with " and", so they only make sense after a where clause. Example:
            ' "where upper(ltrim(rtrim(MatricolaAziendale))) = ... and SIDOrganizzazione = '...'
            ' and 1 = 2".
            Stringa = Stringa & StringaLimiteOrganizzazione & StringaLimiteDominio
        Else
            Stringa = ""
        End If

        ' Empty means the chosen rule had no usable value or was not handled. The limits are never
        ' returned on their own.
        Return Stringa
    End Function

    ''' <summary>
    ''' Fabbrica la parte where delle stringhe di selezione che permette di verificare se esiste già un oggetto hardware nel database.
    ''' </summary>
    ''' <param name="TipoUniqueness">i parametri del servizio ti ritornano il tipo di vincolo con cui occorre valutare se l'oggetto hardware che ti si para davanti già esiste. Considera che se ti identifichi in modo errato, vai a domande di ruolo e permessi in modo errato, ergo occhiuto qui.</param>
    ''' <param name="SIDOrganizzazioneLimite">se diverso da guid nullo, stai operando all'interno di un tipo abbonamento personale. occorre ignorare le postazioni di proprietà di altre organizzazioni (personali o aziendali che siano che coincidono per lo più con il nome dominio)</param>
    ''' <param name="DominioWorkgroupLimite">se stai eseguendo con tipo abbonamento aziendale, il dominio/workgroup di appartenenza della postazione e che va a scalare su tutti gli oggetti hardware. ignori ovviamente postazioni di domini/workgroup diversi</param>
    ''' <param name="NomeNetBIOS">Proprietà NomeNetBIOS dell'oggetto hardware con cui stai lavorando</param>
    ''' <param name="DominioWorkgroup">Proprietà DominioWorkgroup dell'oggetto hardware con cui stai lavorando</param>
    ''' <param name="UUID">Proprietà UUID dell'oggetto hardware con cui stai lavorando</param>
    ''' <param name="SerialNumber">Proprietà SerialNumber dell'oggetto hardware con cui stai lavorando</param>
    ''' <param name="Matricola">Proprietà Matricola dell'oggetto hardware con cui stai lavorando</param>
    ''' <param name="IMEI">Proprietà IMEI dell'oggetto hardware con cui stai lavorando</param>
    ''' <param name="MSISDN">Proprietà MSISDN dell'oggetto hardware con cui stai lavorando</param>
    ''' <returns>Una stringa. eventualmente vuota se il caso non era applicabile</returns>
    Public Function StringaUniquenessOggettoHardware(ByVal TipoUniqueness As HardwareObjectUniquenessType, ByVal SIDOrganizzazioneLimite As Guid, ByVal DominioWorkgroupLimite As String, _
                                                     ByVal NomeNetBIOS As String, ByVal DominioWorkgroup As String, ByVal UUID As Guid, ByVal SerialNumber As String, _
                                                     ByVal Matricola As String, ByVal IMEI As String, ByVal MSISDN As String) As String
        'stringa principale eventuale da non chiaare ciarpame successivo
        Dim Stringa As String = ""

        'vuoto se abbonamento personale. diverso in caso contrario
        Dim StringaLimiteOrganizzazione As String = ""

        'vuoto se abbonamento non aziendale, o azienda non in uso. diverso in caso contrario
        Dim StringaLimiteDominio As String

        '---------------------------------------------------------------------------------------------------------------------
        '|    formatto le stringhe in caso di abbonamento personale e limite aziendale per dominio-workgroup
        '---------------------------------------------------------------------------------------------------------------------
        StringaLimiteDominio = ""

        'se occorre la limitazione per abbonamento perosnale
        If SIDOrganizzazioneLimite <> GUID_NULLO Then
            ' Same organization fragment as for workstations: the GUID is in its 36-character form
            ' and appended after the where clause.
            StringaLimiteOrganizzazione = StringaLimiteOrganizzazione & " and SIDOrganizzazione = '" & SIDOrganizzazioneLimite.ToString & "'"
        Else
            StringaLimiteOrganizzazione = ""
        End If

        'se occorre la limitazione per abbonamento aziendale
        If DominioWorkgroupLimite.ToString.Trim <> "" And DominioWorkgroup.ToString.Trim <> "" Then
            'l'utente è interno. ci sta la limitazione
            If UCase(DominioWorkgroupLimite.ToString.Trim) = UCase(DominioWorkgroup.ToString.Trim) Then
                'esiste la limitazione e l'utente è nel limite
                StringaLimiteDominio = StringaLimiteDominio & " and upper(ltrim(rtrim(DominioWorkgroup))) = upper(ltrim(rtrim('" & Replace(DominioWorkgroupLimite.ToString.Trim, "'", "''") & "')))"
            Else
                'esiste la limitazione ma l'utente cozza col vincolo.. ergo anche questa stringa.. non mi pare lecito.
                StringaLimiteDominio = StringaLimiteDominio & " and 1 = 2"
            End If
        Else
            ' Unlike the workstation version, the limit branch above compares the DominioWorkgroup
            ' column with the limit value. String.ToString returns the same string, so the checks
            ' behave like a plain Trim and still require non-Nothing values.
            StringaLimiteDominio = ""
        End If

        '---------------------------------------------------------------------------------------------------------------------
        '|    Fabbrico la stringa a seconda del tipo di uniqueness prescelto
        '---------------------------------------------------------------------------------------------------------------------
        'su di un oggetto hardware in particolare
        Select Case TipoUniqueness
            ' Name and domain must both be non-blank, and both conditions are ANDed. The same
            ' NetBIOS name recorded under another domain does not match.
            Case HardwareObjectUniquenessType.DOMAIN_AND_NETBIOS_NAME
                'nome netbios non vuoto? faccio stringa
                'dominio o workgroup non vuoto? faccio stringa
                If NomeNetBIOS.Trim <> "" And DominioWorkgroup.Trim <> "" Then
                    'netbios
                    Stringa = "where upper(ltrim(rtrim(NomeNetBIOS))) = upper(ltrim(rtrim('" & Replace(NomeNetBIOS.ToString, "'", "''") & "')))"
                    'dominio-workgroup
                    Stringa = Stringa & " and upper(ltrim(rtrim(DominioWorkgroup))) = upper(ltrim(rtrim('" & Replace(DominioWorkgroup.ToString, "'", "''") & "')))"
                Else
                    Stringa = ""
                End If
            ' GUID_NULLO stands for "no UUID", which yields no filter, the same as a blank text
            ' key.
            Case HardwareObjectUniquenessType.HARDWARE_GUID
                'UUID non vuoto? faccio stringa
                If UUID <> GUID_NULLO Then
                    ' Compared as a GUID literal in its 36-character form, with no trim or case
                    ' folding, unlike the text keys.
                    Stringa = "where UUID = '" & UUID.ToString & "'"
                Else
                    Stringa = ""
                End If
            Case HardwareObjectUniquenessType.SERIAL_NUMBER
                'serial number non vuoto? faccio stringa
                If SerialNumber.Trim <> "" Then
                    ' Case- and space-insensitive match on the serial number. Quotes are doubled
                    ' as in the other text keys.
                    Stringa = "where upper(ltrim(rtrim(SerialNumber))) = upper(ltrim(rtrim('" & Replace(SerialNumber, "'", "''") & "')))"
                Else
                    Stringa = ""
                End If
            Case HardwareObjectUniquenessType.ASSET_TAG
                'matricola non vuota? faccio stringa
                If Matricola.Trim <> "" Then
                    Stringa = "where upper(ltrim(rtrim(Matricola))) = upper(ltrim(rtrim('" & Replace(Matricola, "'", "''") & "')))"
                Else
                    Stringa = ""
                End If
            Case HardwareObjectUniquenessType.IMEI
                'IMEI non vuoto?  faccio stringa
                If IMEI.Trim <> "" Then
                    ' IMEI and MSISDN are trimmed before being embedded as well as in SQL. The
                    ' result is the same as trimming only in SQL.
                    Stringa = "where upper(ltrim(rtrim(IMEI))) = upper(ltrim(rtrim('" & Replace(IMEI.Trim, "'", "''") & "')))"
                Else
                    Stringa = ""
                End If
            Case HardwareObjectUniquenessType.MSISDN
                'MSISDN non vuoto?  faccio stringa
                If MSISDN.Trim <> "" Then
                    Stringa = "where upper(ltrim(rtrim(MSISDN))) = upper(ltrim(rtrim('" & Replace(MSISDN.Trim, "'", "''") & "')))"
                Else
                    Stringa = ""
                End If
        End Select

        '---------------------------------------------------------------------------------------------------------------------
        '|   aggiungo le stringhe relative ai limiti solo se la stringa attuale aveva un senso (ad esempio domain workgroup != ""
        '---------------------------------------------------------------------------------------------------------------------
        If Stringa.Trim <> "" Then
            ' Limits are appended only to a real where clause, for the same reason as in the
            ' workstation version: each one begins with " and".
            Stringa = Stringa & StringaLimiteOrganizzazione & StringaLimiteDominio
        Else
            Stringa = ""
        End If

        ' Empty when the rule's key was blank, GUID_NULLO or not handled.
        Return Stringa
    End Function

End Module
