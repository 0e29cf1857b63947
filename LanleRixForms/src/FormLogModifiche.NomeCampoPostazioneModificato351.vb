' Turns one logged change to a workstation-user association into an HTML fragment. The change code
' picks the field. The fragment holds a label, the old value struck through in gray, a lowercase
' connector, and the new value in bold maroon. Text fields show the strings as received. Reference
' fields resolve old and new through lookup functions scoped by the form's
' SIDOrganizzazione_internal. The user field resolves the byte arrays, and the expiry field
' formats the dates.
Imports LanleRix.ModuliComuni.FunzioniComuni
Imports LanleRix.StoredProcedures

Partial Public Class FormLogModifiche
    Inherits Form

    ' Informazioni comuni alle modifiche ad un'assoc. postazione-utente
    '###################################################################

    ' Ritorna la descriz. delle modifiche ad un'assoc. postazione-utente.
    '####################################################################
    Public Function NomeCampoPostazioneModificato351(ByVal CodiceCampoModificato As CodiceCampoModificatoInPostazione351, _
                                                     ByVal VarbinaryVecchio As Byte(), _
                                                     ByVal VarbinaryNuovo As Byte(), _
                                                     ByVal StringaVecchia As String, ByVal StringaNuova As String, _
                                                     ByVal DataVecchia As DateTime, ByVal DataNuova As DateTime) As String
        ' Stays empty when the code matches none of the cases, since the Select Case has no Case
        ' Else, so an unlisted code returns an empty string rather than throwing.
        Dim NomeCampoModificato As String = ""
        ' strDa opens a del and a gray font that strA closes, and strA opens a maroon font and a
        ' strong that strFine closes. Each branch must append strDa, old value, strA, new value,
        ' strFine in that order, or the tags end unbalanced.
        Dim strDa As String = "<del><font color=""gray"">"
        ' The connector word is the A resource lowercased, so its casing in the resource file
        ' doesn't reach the output.
        Dim strA As String = "</font></del>&nbsp;<font color=""black"">" & My.Resources.A.ToLower() & "</font>&nbsp;<font color=""maroon""><strong>"
        Dim strFine As String = "</strong></font>"
        ' Both strings pass through CodificaValore before the Select, so the lookups below receive
        ' the processed value and not the raw one. The byte arrays and the dates are not
        ' processed.
        StringaVecchia = CodificaValore(StringaVecchia)
        StringaNuova = CodificaValore(StringaNuova)
        ' Example for Telefono with old value X and new value Y after CodificaValore: Telefono
        ' label, space, da, space, then <del><font color="gray">X</font></del>&nbsp;<font
        ' color="black">connector</font>&nbsp;<font color="maroon"><strong>Y</strong></font>.
        Select Case CodiceCampoModificato
            ' Reference fields call their lookup twice, once for the old value and once for the
            ' new, both with SIDOrganizzazione_internal, so one change costs two lookups.
            Case CodiceCampoModificatoInPostazione351.TipoPostazione ' 1
                NomeCampoModificato = My.Resources.Tipo_postazione & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= RecuperaDescrizioneTipoPostazione(SIDOrganizzazione_internal, StringaVecchia) & strA
                NomeCampoModificato &= RecuperaDescrizioneTipoPostazione(SIDOrganizzazione_internal, StringaNuova) & strFine
            ' Text cases like this one append the strings directly, so what was stored is what is
            ' shown, including an empty value between the tags.
            Case CodiceCampoModificatoInPostazione351.Matricola ' 2
                NomeCampoModificato = My.Resources.Matricola_aziendale & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            Case CodiceCampoModificatoInPostazione351.DescrPost ' 3
                NomeCampoModificato = My.Resources.Descrizione_postazione & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            ' Only this case reads the byte arrays, and it ignores both strings; each array goes
            ' to RecuperaUtenteNT to become a displayable name.
            Case CodiceCampoModificatoInPostazione351.Utente ' 4
                NomeCampoModificato = My.Resources.Utente_associato & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= RecuperaUtenteNT(SIDOrganizzazione_internal, VarbinaryVecchio) & strA
                NomeCampoModificato &= RecuperaUtenteNT(SIDOrganizzazione_internal, VarbinaryNuovo) & strFine
            Case CodiceCampoModificatoInPostazione351.Telefono ' 5
                NomeCampoModificato = My.Resources.Telefono & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            Case CodiceCampoModificatoInPostazione351.Telefono2 ' 6
                NomeCampoModificato = My.Resources.Telefono2 & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            Case CodiceCampoModificatoInPostazione351.Cellulare ' 7
                NomeCampoModificato = My.Resources.Telefono_mobile & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            Case CodiceCampoModificatoInPostazione351.Fax ' 8
                NomeCampoModificato = My.Resources.Fax & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            Case CodiceCampoModificatoInPostazione351.Telefono_Abit ' 9
                NomeCampoModificato = My.Resources.Telefono_abitazione & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            Case CodiceCampoModificatoInPostazione351.Telefono_Abit2 ' 10
                NomeCampoModificato = My.Resources.Telefono_abitazione2 & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            Case CodiceCampoModificatoInPostazione351.eMail ' 11
                NomeCampoModificato = My.Resources.eMail & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            Case CodiceCampoModificatoInPostazione351.Dipartimento ' 12
                NomeCampoModificato = My.Resources.Dipartimento & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            ' The three cost-centre cases share one label and differ only in the level resource
            ' inside the parentheses and in which lookup resolves the value.
            Case CodiceCampoModificatoInPostazione351.CentroDiCosto ' 13
                NomeCampoModificato = My.Resources.Centro_di_costo & " (" & My.Resources.Primo_livello & ") " & My.Resources.da & " " & strDa
                NomeCampoModificato &= RecuperaDescrizioneCentroCosto(SIDOrganizzazione_internal, StringaVecchia) & strA
                NomeCampoModificato &= RecuperaDescrizioneCentroCosto(SIDOrganizzazione_internal, StringaNuova) & strFine
            Case CodiceCampoModificatoInPostazione351.CentroDiCosto2 ' 14
                NomeCampoModificato = My.Resources.Centro_di_costo & " (" & My.Resources.Secondo_livello & ") " & My.Resources.da & " " & strDa
                NomeCampoModificato &= RecuperaDescrizioneCentroSubCosto(SIDOrganizzazione_internal, StringaVecchia) & strA
                NomeCampoModificato &= RecuperaDescrizioneCentroSubCosto(SIDOrganizzazione_internal, StringaNuova) & strFine
            Case CodiceCampoModificatoInPostazione351.CentroDiCosto3 ' 15
                NomeCampoModificato = My.Resources.Centro_di_costo & " (" & My.Resources.Terzo_livello & ") " & My.Resources.da & " " & strDa
                NomeCampoModificato &= RecuperaDescrizioneCentroSubSubCosto(SIDOrganizzazione_internal, StringaVecchia) & strA
                NomeCampoModificato &= RecuperaDescrizioneCentroSubSubCosto(SIDOrganizzazione_internal, StringaNuova) & strFine
            Case CodiceCampoModificatoInPostazione351.AttivaAssist ' 16
                NomeCampoModificato = My.Resources.Attiva_assistenza & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            Case CodiceCampoModificatoInPostazione351.AbilitaRilevAuto ' 17
                NomeCampoModificato = My.Resources.Abilita_rilevazione_automatica & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            ' The manager value is resolved through the workstation-description lookup, not shown
            ' as stored.
            Case CodiceCampoModificatoInPostazione351.Manager ' 18
                NomeCampoModificato = My.Resources.Manager & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= RecuperaDescrizionePostazione(SIDOrganizzazione_internal, StringaVecchia) & strA
                NomeCampoModificato &= RecuperaDescrizionePostazione(SIDOrganizzazione_internal, StringaNuova) & strFine
            Case CodiceCampoModificatoInPostazione351.Fornitore ' 19
                NomeCampoModificato = My.Resources.Fornitore_supporto & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= RecuperaDescrizioneFornitore(SIDOrganizzazione_internal, StringaVecchia) & strA
                NomeCampoModificato &= RecuperaDescrizioneFornitore(SIDOrganizzazione_internal, StringaNuova) & strFine
            ' RecuperaDescrizioneContratto parses the string with New Guid outside any Try, so a
            ' value that isn't a GUID throws out of this method. An unmatched SID gives "",
            ' leaving the struck-through part empty, and a failed open or query puts the exception
            ' message there instead.
            Case CodiceCampoModificatoInPostazione351.Contratto ' 20
                NomeCampoModificato = My.Resources.Contratto & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= RecuperaDescrizioneContratto(SIDOrganizzazione_internal, StringaVecchia) & strA
                NomeCampoModificato &= RecuperaDescrizioneContratto(SIDOrganizzazione_internal, StringaNuova) & strFine
            ' Same lookup contract as the contract case, run against ContrattiTipiPriorità.
            Case CodiceCampoModificatoInPostazione351.TipoPriorita ' 21
                NomeCampoModificato = My.Resources.Tipo_priorità & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= RecuperaDescrizionePriorità(SIDOrganizzazione_internal, StringaVecchia) & strA
                NomeCampoModificato &= RecuperaDescrizionePriorità(SIDOrganizzazione_internal, StringaNuova) & strFine
            ' Same lookup contract again, run against ContrattiTipiCopertura.
            Case CodiceCampoModificatoInPostazione351.TipoCopertura ' 22
                NomeCampoModificato = My.Resources.Tipo_copertura & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= RecuperaDescrizioneCopertura(SIDOrganizzazione_internal, StringaVecchia) & strA
                NomeCampoModificato &= RecuperaDescrizioneCopertura(SIDOrganizzazione_internal, StringaNuova) & strFine
            ' The two support-group type levels follow the cost-centre pattern: one label, the
            ' level in parentheses, and a lookup per level.
            Case CodiceCampoModificatoInPostazione351.TipoGruppoDiSupporto1 ' 23
                NomeCampoModificato = My.Resources.Tipo_di_gruppo_di_supporto & " (" & My.Resources.Primo_livello & ") " & My.Resources.da & " " & strDa
                NomeCampoModificato &= RecuperaDescrizioneTipoGruppoSupporto1(SIDOrganizzazione_internal, StringaVecchia) & strA
                NomeCampoModificato &= RecuperaDescrizioneTipoGruppoSupporto1(SIDOrganizzazione_internal, StringaNuova) & strFine
            Case CodiceCampoModificatoInPostazione351.TipoGruppoDiSupporto2 ' 24
                NomeCampoModificato = My.Resources.Tipo_di_gruppo_di_supporto & " (" & My.Resources.Secondo_livello & ") " & My.Resources.da & " " & strDa
                NomeCampoModificato &= RecuperaDescrizioneTipoGruppoSupporto2(SIDOrganizzazione_internal, StringaVecchia) & strA
                NomeCampoModificato &= RecuperaDescrizioneTipoGruppoSupporto2(SIDOrganizzazione_internal, StringaNuova) & strFine
            Case CodiceCampoModificatoInPostazione351.GruppoDiSupporto ' 25
                NomeCampoModificato = My.Resources.Gruppo_di_supporto & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= RecuperaDescrizioneGruppoSupporto(SIDOrganizzazione_internal, StringaVecchia) & strA
                NomeCampoModificato &= RecuperaDescrizioneGruppoSupporto(SIDOrganizzazione_internal, StringaNuova) & strFine
            ' Each numbered flag is resolved through its own lookup, while its paired note field
            ' is plain text.
            Case CodiceCampoModificatoInPostazione351.Flag1 ' 26
                NomeCampoModificato = My.Resources.Flag1 & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= RecuperaDescrizioneFlag1Postazione(SIDOrganizzazione_internal, StringaVecchia) & strA
                NomeCampoModificato &= RecuperaDescrizioneFlag1Postazione(SIDOrganizzazione_internal, StringaNuova) & strFine
            Case CodiceCampoModificatoInPostazione351.Note_Flag1 ' 27
                NomeCampoModificato = My.Resources.Note_Flag1 & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            Case CodiceCampoModificatoInPostazione351.Flag2 ' 28
                NomeCampoModificato = My.Resources.Flag2 & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= RecuperaDescrizioneFlag2Postazione(SIDOrganizzazione_internal, StringaVecchia) & strA
                NomeCampoModificato &= RecuperaDescrizioneFlag2Postazione(SIDOrganizzazione_internal, StringaNuova) & strFine
            Case CodiceCampoModificatoInPostazione351.Note_Flag2 ' 29
                NomeCampoModificato = My.Resources.Note_Flag2 & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            Case CodiceCampoModificatoInPostazione351.Flag3 ' 30
                NomeCampoModificato = My.Resources.Flag3 & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= RecuperaDescrizioneFlag3Postazione(SIDOrganizzazione_internal, StringaVecchia) & strA
                NomeCampoModificato &= RecuperaDescrizioneFlag3Postazione(SIDOrganizzazione_internal, StringaNuova) & strFine
            Case CodiceCampoModificatoInPostazione351.Note_Flag3 ' 31
                NomeCampoModificato = My.Resources.Note_Flag3 & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            Case CodiceCampoModificatoInPostazione351.Note ' 32
                NomeCampoModificato = My.Resources.Note & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            ' Boolean-like settings such as this one are shown as the stored text, with no
            ' translation to a localized yes or no.
            Case CodiceCampoModificatoInPostazione351.MostraInRubrica ' 33
                NomeCampoModificato = My.Resources.Mostra_in_rubrica & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            Case CodiceCampoModificatoInPostazione351.Prefisso ' 34
                NomeCampoModificato = My.Resources.Prefisso & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            Case CodiceCampoModificatoInPostazione351.Ruolo ' 35
                NomeCampoModificato = My.Resources.Ruolo & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            Case CodiceCampoModificatoInPostazione351.PostazionePreferita ' 36
                NomeCampoModificato = My.Resources.Postazione_predefinita & " " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            ' The label here is a literal, so it is the same in every language, unlike the
            ' resource labels.
            Case CodiceCampoModificatoInPostazione351.SIP ' 37
                NomeCampoModificato = "SIP " & My.Resources.da & " " & strDa
                NomeCampoModificato &= StringaVecchia & strA
                NomeCampoModificato &= StringaNuova & strFine
            ' Only this case reads the dates; both string parameters are ignored.
            Case CodiceCampoModificatoInPostazione351.DataScadenza ' 38
                NomeCampoModificato = My.Resources.Data_scadenza & " " & My.Resources.da & " " & strDa
                ' SqlDateTime.MinValue is the marker for no date and is shown as
                ' StringaNulla_internal. The comparison converts the DateTime to SqlDateTime,
                ' which throws for dates before that type's range, so callers must pass the marker
                ' and not DateTime.MinValue.
                If DataVecchia <> SqlTypes.SqlDateTime.MinValue Then
                    ' Format applies the form's FormatoDataOraLunga_internal pattern, so date and
                    ' time appear as in the other log entries.
                    NomeCampoModificato &= Format(DataVecchia, FormatoDataOraLunga_internal) & strA
                Else
                    ' The no-date text still goes inside the struck-through span, keeping the tag
                    ' order intact.
                    NomeCampoModificato &= StringaNulla_internal & strA
                End If
                If DataNuova <> SqlTypes.SqlDateTime.MinValue Then
                    NomeCampoModificato &= Format(DataNuova, FormatoDataOraLunga_internal) & strFine
                Else
                    NomeCampoModificato &= StringaNulla_internal & strFine
                End If
        End Select
        ' The fragment has no enclosing element, so the caller supplies any list item or container
        ' around it.
        Return NomeCampoModificato
    End Function

End Class
