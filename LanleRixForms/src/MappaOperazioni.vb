''' <summary>
''' Keeps the outgoing (GoTo) and incoming (From) links of one operation as two lists of entries,
''' each an operation code plus three GUIDs. Three GUID_NULLO values mark a link with no condition.
''' The add methods scan for clashing entries and append only when none is found, returning True on
''' insertion. The two Elimina methods remove the first exact match. The renumber and recode methods
''' rewrite codes in place in both lists, so links keep pointing at the same operations after
''' operations elsewhere are deleted or renumbered.
''' </summary>
Public Class MappaOperazioni


    Public Sub New(ByVal CodiceOperazioneCorrente As Integer)
        CodiceOperazioneCorrente_internal = CodiceOperazioneCorrente
    End Sub

    ''' <summary>
    ''' The field initializer runs before the constructor body, so the value passed to New replaces
    ''' this 0.
    ''' </summary>
    Private CodiceOperazioneCorrente_internal As Integer = 0
    Private ListaOperazioniFrom_internal As New List(Of OperazioneFrom)
    Private ListaOperazioniGoTo_internal As New List(Of OperazioneGoTo)

    ''' <summary>
    '''Vera se l'operazione GoTo viene aggiunta alla matrice, Falsa se esiste già almeno un'altra operazione identica
    ''' </summary>
    Public Function AggiungiOperazioneGoTo(ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal CodiceOperazioneGoTo As Integer) As Boolean
        ' Esito becomes True when a clash is found, and the method returns its negation. An
        ' unconditional link (all GUIDs null) excludes every other link to the same code.
        ' Conditional links to one code may coexist as long as their triples differ.
        Dim Esito As Boolean = False

        '------------------------------------------------------------------------------------------
        'Con questo controllo la routine verifica se è già presente nella lista SENZA CONDIZIONI
        'una operazione con gli stessi parametri. 
        'Questo è il caso in cui la proposta di inserimento di un GoTo indica Tutte le soluzioni, 
        'ovvero tre valore GUIDNullo.
        '------------------------------------------------------------------------------------------

        If SIDTipoSoluzione1 = GUID_NULLO And SIDTipoSoluzione2 = GUID_NULLO And SIDTipoSoluzione3 = GUID_NULLO Then

            'Ciclo loop per verificare se esiste già almeno un'operazione nella matrice
            'della stessa tipologia di quella proposta per l'inserimento
            '(perchè questo è incostistente e non è permesso)

            For Each OperazioneGoTo_elemento In ListaOperazioniGoTo_internal
                ' For an unconditional request, any existing entry with the same code is a clash,
                ' whether conditional or not. The message tells which case was hit, and the scan
                ' stops at the first match.
                If OperazioneGoTo_elemento.CodiceOperazioneGoTo = CodiceOperazioneGoTo Then
                    Esito = True

                    If OperazioneGoTo_elemento.SIDTipoSoluzione1 = GUID_NULLO And OperazioneGoTo_elemento.SIDTipoSoluzione2 = GUID_NULLO And OperazioneGoTo_elemento.SIDTipoSoluzione3 = GUID_NULLO Then
                        MsgBox(My.Resources.L_operazione_selezionata_è_già_presente_nella_lista_delle_operazioni_da_eseguire_senza_condizioni_al_termine_dell_operazione_corrente, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.L_operazione_selezionata_è_già_presente_in_almeno_una_esecuzione_condizionale_dell_operazione_corrente_e_non_può_quindi_essere_inserita_anche_nella_lista_delle_operazioni_da_eseguire_senza_condizioni, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                    Exit For
                End If
            Next
        Else
            '------------------------------------------------------------------------------
            'Ciclo loop standard: verifica se esiste già nella matrice un'operazione GoTo
            '------------------------------------------------------------------------------
            For Each OperazioneGoTo_elemento In ListaOperazioniGoTo_internal
                If OperazioneGoTo_elemento.CodiceOperazioneGoTo = CodiceOperazioneGoTo Then


                    ' For a conditional request, an existing unconditional entry to the same code
                    ' blocks it. So does an entry with the identical triple. For example, with
                    ' (A,B,C)→5 stored, (A,B,D)→5 is accepted but (A,B,C)→5 is refused.
                    If OperazioneGoTo_elemento.SIDTipoSoluzione1 = GUID_NULLO And OperazioneGoTo_elemento.SIDTipoSoluzione2 = GUID_NULLO And OperazioneGoTo_elemento.SIDTipoSoluzione3 = GUID_NULLO Then

                        Esito = True
                        MsgBox(My.Resources.L_operazione_selezionata_è_già_presente_nella_lista_delle_operazioni_da_eseguire_senza_condizioni_al_termine_dell_operazione_corrente, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    ElseIf OperazioneGoTo_elemento.SIDTipoSoluzione1 = SIDTipoSoluzione1 And OperazioneGoTo_elemento.SIDTipoSoluzione2 = SIDTipoSoluzione2 And OperazioneGoTo_elemento.SIDTipoSoluzione3 = SIDTipoSoluzione3 Then
                        Esito = True
                        MsgBox(My.Resources.L_operazione_è_già_presente_nell_elenco, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    End If
                    ' Same-code entries with a different triple set no clash and do not stop the
                    ' scan.
                    If Esito Then
                        Exit For
                    End If

                End If
            Next
        End If

        ' The new entry is appended at the end of the list, so insertion order is kept.
        If Esito = False Then
            Dim L_OperazioneGOTO As New OperazioneGoTo
            L_OperazioneGOTO.SIDTipoSoluzione1 = SIDTipoSoluzione1
            L_OperazioneGOTO.SIDTipoSoluzione2 = SIDTipoSoluzione2
            L_OperazioneGOTO.SIDTipoSoluzione3 = SIDTipoSoluzione3
            L_OperazioneGOTO.CodiceOperazioneGoTo = CodiceOperazioneGoTo
            ListaOperazioniGoTo_internal.Add(L_OperazioneGOTO)
        End If

        Return Not (Esito)
    End Function

    Public Sub EliminaOperazioneGoToSenzaRenumber(ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal CodiceOperazioneGoTo As Integer)
        ' All four values must match, so an unconditional link is removed only by passing three
        ' GUID_NULLO values. Nothing happens when no entry matches.
        Dim L_ELEMENTO_TROVATO As OperazioneGoTo = Nothing
        Dim L_TROVATO As Boolean = False
        For Each ELEMENTO_GOTO In ListaOperazioniGoTo_internal
            If ELEMENTO_GOTO.CodiceOperazioneGoTo = CodiceOperazioneGoTo And ELEMENTO_GOTO.SIDTipoSoluzione1 = SIDTipoSoluzione1 And ELEMENTO_GOTO.SIDTipoSoluzione2 = SIDTipoSoluzione2 And ELEMENTO_GOTO.SIDTipoSoluzione3 = SIDTipoSoluzione3 Then
                L_TROVATO = True
                L_ELEMENTO_TROVATO = ELEMENTO_GOTO
                Exit For
            End If
        Next

        If L_TROVATO Then
            ListaOperazioniGoTo_internal.Remove(L_ELEMENTO_TROVATO)
        End If

    End Sub

    ''' <summary>
    ''' Applies the conditional rule to every request, with no message box and no early exit. An
    ''' all-null request therefore clashes only with an existing all-null entry to the same code,
    ''' whereas AggiungiOperazioneGoTo also refuses it next to conditional entries.
    ''' </summary>
    Public Function OLD_AggiungiOperazioneGoTo(ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal CodiceOperazioneGoTo As Integer) As Boolean
        Dim Esito As Boolean = False

        'Ciclo loop per verificare se esiste già nella matrice TUTTE le operazioni
        For Each OperazioneGoTo_elemento In ListaOperazioniGoTo_internal
            If OperazioneGoTo_elemento.CodiceOperazioneGoTo = CodiceOperazioneGoTo Then


                If OperazioneGoTo_elemento.SIDTipoSoluzione1 = GUID_NULLO And OperazioneGoTo_elemento.SIDTipoSoluzione2 = GUID_NULLO And OperazioneGoTo_elemento.SIDTipoSoluzione3 = GUID_NULLO Then

                    Esito = True
                ElseIf OperazioneGoTo_elemento.SIDTipoSoluzione1 = SIDTipoSoluzione1 And OperazioneGoTo_elemento.SIDTipoSoluzione2 = SIDTipoSoluzione2 And OperazioneGoTo_elemento.SIDTipoSoluzione3 = SIDTipoSoluzione3 Then
                    Esito = True

                End If

            End If
        Next

        If Esito = False Then
            Dim L_OperazioneGOTO As New OperazioneGoTo
            L_OperazioneGOTO.SIDTipoSoluzione1 = SIDTipoSoluzione1
            L_OperazioneGOTO.SIDTipoSoluzione2 = SIDTipoSoluzione2
            L_OperazioneGOTO.SIDTipoSoluzione3 = SIDTipoSoluzione3
            L_OperazioneGOTO.CodiceOperazioneGoTo = CodiceOperazioneGoTo
            ListaOperazioniGoTo_internal.Add(L_OperazioneGOTO)
        End If

        Return Not (Esito)
    End Function


    Public Function AggiungiOperazioneFrom(ByVal CodiceOperazioneFrom As Integer, ByVal SIDTipoSoluzione1From As Guid, ByVal SIDTipoSoluzione2From As Guid, ByVal SIDTipoSoluzione3From As Guid) As Boolean
        ' The From list uses the same clash rule as the GoTo list for conditional requests: an
        ' unconditional entry for the code, or an identical triple, blocks the insertion.
        Dim Esito As Boolean = False
        For Each OperazioneFrom_elemento In ListaOperazioniFrom_internal
            If OperazioneFrom_elemento.CodiceOperazioneFrom = CodiceOperazioneFrom Then

                If OperazioneFrom_elemento.SIDTipoSoluzione1From = GUID_NULLO And OperazioneFrom_elemento.SIDTipoSoluzione2From = GUID_NULLO And OperazioneFrom_elemento.SIDTipoSoluzione3From = GUID_NULLO Then

                    Esito = True

                ElseIf OperazioneFrom_elemento.SIDTipoSoluzione1From = SIDTipoSoluzione1From And OperazioneFrom_elemento.SIDTipoSoluzione2From = SIDTipoSoluzione2From And OperazioneFrom_elemento.SIDTipoSoluzione3From = SIDTipoSoluzione3From Then
                    Esito = True
                End If
            End If
        Next

        If Esito = False Then
            Dim L_OperazioneFrom As New OperazioneFrom
            L_OperazioneFrom.SIDTipoSoluzione1From = SIDTipoSoluzione1From
            L_OperazioneFrom.SIDTipoSoluzione2From = SIDTipoSoluzione2From
            L_OperazioneFrom.SIDTipoSoluzione3From = SIDTipoSoluzione3From
            L_OperazioneFrom.CodiceOperazioneFrom = CodiceOperazioneFrom
            ListaOperazioniFrom_internal.Add(L_OperazioneFrom)
        End If

        Return Not (Esito)
    End Function

    Public Function EliminaOperazioneFrom(ByVal CodiceOperazioneFrom As Integer, ByVal SIDTipoSoluzione1From As Guid, ByVal SIDTipoSoluzione2From As Guid, ByVal SIDTipoSoluzione3From As Guid) As Boolean
        Dim OperazioneFromTrovata As OperazioneFrom = Nothing
        ' The guard counts every entry in the From list, not only those with the given code. With
        ' zero or one entry, the message is shown and False is returned. Otherwise False means no
        ' exact match was found.
        Dim Esito As Boolean = False

        'L'eliminazione può avvenire solo se l'operazione che si vuole eliminare non è
        'l'unico ingresso per la riga-from
        If ListaOperazioniFrom_internal.Count > 1 Then
            For Each OperazioneFrom_elemento In ListaOperazioniFrom_internal
                If OperazioneFrom_elemento.CodiceOperazioneFrom = CodiceOperazioneFrom And OperazioneFrom_elemento.SIDTipoSoluzione1From = SIDTipoSoluzione1From And OperazioneFrom_elemento.SIDTipoSoluzione2From = SIDTipoSoluzione2From And OperazioneFrom_elemento.SIDTipoSoluzione3From = SIDTipoSoluzione3From Then

                    Esito = True
                    OperazioneFromTrovata = OperazioneFrom_elemento
                    Exit For
                End If
            Next

            If Esito Then
                ListaOperazioniFrom_internal.Remove(OperazioneFromTrovata)
            End If
        Else
            MsgBox(My.Resources.Impossibile_eliminare_l_unico_ingresso_dell_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return Esito

    End Function

    Public Sub RimuoviCollegamentiOperazioneEliminataConRenumber(ByVal CodiceOperazioneEliminata As Integer)
        ' For example, if code 3 is deleted, entries with codes 2, 3 and 5 end up as 2 and 4,
        ' because 3 is dropped and 5 is shifted down. Matching entries are only collected during
        ' the scan, since removing items from a List inside For Each over it throws.
        Dim ListaOperazioniFromDaEliminare As New List(Of OperazioneFrom)
        Dim ListaOperazioniGoToDaEliminare As New List(Of OperazioneGoTo)

        'Alle operazioni con codice superiore a quella eliminata
        'viene tolto 1 al codice

        For Each OperazioneFrom_elemento In ListaOperazioniFrom_internal
            If OperazioneFrom_elemento.CodiceOperazioneFrom = CodiceOperazioneEliminata Then
                ListaOperazioniFromDaEliminare.Add(OperazioneFrom_elemento)
            End If

            If OperazioneFrom_elemento.CodiceOperazioneFrom > CodiceOperazioneEliminata Then
                ' Entries are class instances, so decrementing the field changes the stored entry
                ' directly.
                OperazioneFrom_elemento.CodiceOperazioneFrom -= 1
            End If

        Next

        For Each ELEMENTO_FROM_CANCELLA In ListaOperazioniFromDaEliminare
            ListaOperazioniFrom_internal.Remove(ELEMENTO_FROM_CANCELLA)
        Next



        For Each OperazioneGoTo_elemento In ListaOperazioniGoTo_internal
            If OperazioneGoTo_elemento.CodiceOperazioneGoTo = CodiceOperazioneEliminata Then
                ListaOperazioniGoToDaEliminare.Add(OperazioneGoTo_elemento)
            End If

            If OperazioneGoTo_elemento.CodiceOperazioneGoTo > CodiceOperazioneEliminata Then
                OperazioneGoTo_elemento.CodiceOperazioneGoTo -= 1
            End If

        Next

        For Each ELEMENTO_GOTO_CANCELLA In ListaOperazioniGoToDaEliminare
            ListaOperazioniGoTo_internal.Remove(ELEMENTO_GOTO_CANCELLA)
        Next


    End Sub

    Public Sub ModificaCodiceOperazione(ByVal CodiceOperazione As Integer, ByVal NuovoCodiceOperazione As Integer)

        For Each ElementoFrom As OperazioneFrom In ListaOperazioniFrom_internal
            If ElementoFrom.CodiceOperazioneFrom = CodiceOperazione Then
                ElementoFrom.CodiceOperazioneFrom = NuovoCodiceOperazione
            End If
        Next

        For Each ElementoGoTo As OperazioneGoTo In ListaOperazioniGoTo_internal
            If ElementoGoTo.CodiceOperazioneGoTo = CodiceOperazione Then
                ElementoGoTo.CodiceOperazioneGoTo = NuovoCodiceOperazione
            End If
        Next
    End Sub


    Public ReadOnly Property ListaOperazioniFrom() As List(Of OperazioneFrom)
        Get
            ' This returns the internal list itself, so changes made by callers act on this map's
            ' data.
            Return ListaOperazioniFrom_internal
        End Get
    End Property

    Public ReadOnly Property ListaOperazioniGoTo() As List(Of OperazioneGoTo)
        Get
            Return ListaOperazioniGoTo_internal
        End Get
    End Property

End Class


''' <summary>
''' Each instance is one outgoing link. Its fields are public and mutable, which the renumber and
''' recode loops rely on.
''' </summary>
Public Class OperazioneGoTo
    ''' <summary>
    ''' When all three GUIDs equal GUID_NULLO, the add checks treat the link as unconditional.
    ''' </summary>
    Public SIDTipoSoluzione1 As Guid
    Public SIDTipoSoluzione2 As Guid
    Public SIDTipoSoluzione3 As Guid
    Public CodiceOperazioneGoTo As Integer
End Class

''' <summary>
''' Each instance is one incoming link, with the same three-GUID condition as OperazioneGoTo.
''' </summary>
Public Class OperazioneFrom
    Public CodiceOperazioneFrom As Integer
    Public SIDTipoSoluzione1From As Guid
    Public SIDTipoSoluzione2From As Guid
    Public SIDTipoSoluzione3From As Guid
End Class
