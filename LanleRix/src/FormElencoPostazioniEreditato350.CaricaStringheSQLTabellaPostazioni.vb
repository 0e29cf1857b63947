' Assembles, in three private string fields, the pieces of a SQL Server query over postazioni: a
' count clause, a select list and an order-by clause. The distinct setting chooses between
' counting distinct SIDPostazione and counting every row, and the select list always starts from
' the organization and postazione keys. A loop over the table's columns then appends the
' Postazioni fields each visible column needs. Local first-time flags make sure that columns
' sharing fields append them only once. Every call rebuilds all three strings from scratch, so it
' must run again after column visibility or the distinct setting changes.
Partial Public Class FormElencoPostazioniEreditato350
  Inherits FormElencoPostazioniEreditatoGenerico

#Region "Variabili d'ambiente"

  ''' <summary>
  ''' Count clause built by CaricaStringheSQLTabellaPostazioni; it holds only the select-count part,
  ''' with no from or where part.
  ''' </summary>
  Private StringaCountSQL_internal As String
  ''' <summary>
  ''' Select list; it begins with three base fields and grows by one comma-prefixed fragment for
  ''' each visible column that needs data.
  ''' </summary>
  Private StringaQuerySQL_internal As String
  ''' <summary>
  ''' Order-by clause; it always sorts by organization description and then postazione description,
  ''' whichever columns are visible.
  ''' </summary>
  Private StringaOrderSQL_internal As String

#End Region

#Region "Routine Private"

#End Region

#Region "Routine di servizio"

  ''' <summary>
  ''' Carica le stringhe SQL per la costruzione della query che porta alla lettura delle postazioni.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub CaricaStringheSQLTabellaPostazioni() 'SONO PUBLIC PER GLI ACCESSI IN LETTURA
    '
    Dim i As Integer
    ' Each flag starts True and turns False the first time its group of columns appends its
    ' fields, so a group's fields enter the select once however many of its columns are visible.
    Dim SwPrimaVoltaAccodamentoDataModifica As Boolean = True
    Dim SwPrimaVoltaAccodamentoCentroCosto As Boolean = True
    Dim SwPrimaVoltaAccodamentoFornitoreSupporto As Boolean = True
    Dim SwPrimaVoltaAccodamentoTipoGruppoSupporto As Boolean = True
    ' Unlike the other flags, this one guards no block inside the loop; it is read after the loop
    ' to decide whether DescrizionePostazione still has to be added.
    Dim SwPrimaVoltaAccodamentoDescrizionePostazione As Boolean = True
    '
    If Me.SwSelectWithDistinct_internal = True Then
      '
      Me.StringaCountSQL_internal = "select count(distinct Postazioni.SIDPostazione) as NumeroRecord"
      ' With distinct, SQL Server requires every order-by field to appear in the select list,
      ' which is why the check after the loop exists.
      Me.StringaQuerySQL_internal = "select distinct Postazioni.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, Postazioni.SIDPostazione"
      '
    Else
      '
      Me.StringaCountSQL_internal = "select count(*) as NumeroRecord"
      ' Without distinct, count(*) counts every row the query returns.
      Me.StringaQuerySQL_internal = "select Postazioni.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, Postazioni.SIDPostazione"
      '
    End If
    '
    Me.StringaOrderSQL_internal = " order by Organizzazioni.DescrizioneOrganizzazione, Postazioni.DescrizionePostazione"
    '
    For i = Me.TabellaPostazioni_internal.PRIMA_COLONNA To Me.TabellaPostazioni_internal.ULTIMA_COLONNA
      ' Null entries and hidden columns add nothing. The select therefore carries only the fields
      ' behind the columns on show, and with no visible column it keeps just the three base
      ' fields (plus the ordering field when distinct is on).
      If Me.TabellaPostazioni_internal.ColonnaPerOrdine(i) IsNot Nothing AndAlso Me.TabellaPostazioni_internal.ColonnaPerOrdine(i).SwMostraColonna = True Then
        ' Matching is on the column's IndiceColonna, not on the loop position i, so fields are
        ' appended in the order the columns hold in ColonnaPerOrdine.
        Select Case Me.TabellaPostazioni_internal.ColonnaPerOrdine(i).IndiceColonna
          ' The organization description is already in the base select; the area, site, building,
          ' floor and room cases add nothing either.
          Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE
            'Nessuna query da accodare
          Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA
            'Nessuna query da accodare
          Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO
            'Nessuna query da accodare
          Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING
            'Nessuna query da accodare
          Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO
            'Nessuna query da accodare
          Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM
            'Nessuna query da accodare
          Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE, IndiceColonnaTabellaPostazioni.TIPO_POSTAZIONE
            ' Marks the description as already selected, so the distinct step after the loop does
            ' not add it a second time.
            SwPrimaVoltaAccodamentoDescrizionePostazione = False
            Me.StringaQuerySQL_internal += ", Postazioni.DescrizionePostazione, Postazioni.SIDTipoPostazione"
          Case IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA, IndiceColonnaTabellaPostazioni.DATA_MODIFICA
            ' The login and date columns share both fields; with both visible, the first one met
            ' appends DataModifica and the login, and the second finds the flag False and adds
            ' nothing.
            If SwPrimaVoltaAccodamentoDataModifica = True Then
              '
              SwPrimaVoltaAccodamentoDataModifica = False
              '
              Me.StringaQuerySQL_internal += ", Postazioni.DataModifica"
              ' suser_sname turns the stored SID into a login name, which is aliased so the result
              ' can be read by name.
              Me.StringaQuerySQL_internal += ", suser_sname(Postazioni.SIDOperatoreModifica) as LoginOperatoreModifica"
            End If
          Case IndiceColonnaTabellaPostazioni.TELEFONO
            Me.StringaQuerySQL_internal += ", Postazioni.Telefono"
          Case IndiceColonnaTabellaPostazioni.EMAIL
            Me.StringaQuerySQL_internal += ", Postazioni.EMail"
          Case IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO
            Me.StringaQuerySQL_internal += ", suser_sname(Postazioni.SIDUtenteDominioAssociato)"
          Case IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE
            Me.StringaQuerySQL_internal += ", Postazioni.NotePostazione"
          Case IndiceColonnaTabellaPostazioni.TELEFONO_2
            Me.StringaQuerySQL_internal += ", Postazioni.Telefono2"
          Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE
            Me.StringaQuerySQL_internal += ", Postazioni.TelefonoAbitazione"
          Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2
            Me.StringaQuerySQL_internal += ", Postazioni.TelefonoAbitazione2"
          Case IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE
            Me.StringaQuerySQL_internal += ", Postazioni.TelefonoMobile"
          Case IndiceColonnaTabellaPostazioni.TELEFONO_FAX
            Me.StringaQuerySQL_internal += ", Postazioni.TelefonoFax"
          ' Any of the three cost-center columns brings in all three SIDs at once, and the flag
          ' keeps them from appearing twice.
          Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_COSTO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_COSTO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_SUB_COSTO
            If SwPrimaVoltaAccodamentoCentroCosto = True Then
              '
              SwPrimaVoltaAccodamentoCentroCosto = False
              '
              Me.StringaQuerySQL_internal += ", Postazioni.SIDCentroCosto"
              Me.StringaQuerySQL_internal += ", Postazioni.SIDCentroSubCosto"
              Me.StringaQuerySQL_internal += ", Postazioni.SIDCentroSubSubCosto"
            End If
          ' The flag columns select the stored SID, not a description text.
          Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG1_POSTAZIONE
            Me.StringaQuerySQL_internal += ", Postazioni.SIDFlag1Postazione"
          Case IndiceColonnaTabellaPostazioni.NOTE_FLAG1_POSTAZIONE
            Me.StringaQuerySQL_internal += ", Postazioni.NoteFlag1Postazione"
          Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG2_POSTAZIONE
            Me.StringaQuerySQL_internal += ", Postazioni.SIDFlag2Postazione"
          Case IndiceColonnaTabellaPostazioni.NOTE_FLAG2_POSTAZIONE
            Me.StringaQuerySQL_internal += ", Postazioni.NoteFlag2Postazione"
          Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG3_POSTAZIONE
            Me.StringaQuerySQL_internal += ", Postazioni.SIDFlag3Postazione"
          Case IndiceColonnaTabellaPostazioni.NOTE_FLAG3_POSTAZIONE
            Me.StringaQuerySQL_internal += ", Postazioni.NoteFlag3Postazione"
          Case IndiceColonnaTabellaPostazioni.ATTIVA_ASSISTENZA
            Me.StringaQuerySQL_internal += ", Postazioni.AttivaAssistenza"
          ' The supplier, contract, priority and coverage columns share one guarded block that
          ' appends all four SIDs together.
          Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_FORNITORE_SUPPORTO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_CONTRATTO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_PRIORITA, IndiceColonnaTabellaPostazioni.DESCRIZIONE_COPERTURA
            If SwPrimaVoltaAccodamentoFornitoreSupporto = True Then
              '
              SwPrimaVoltaAccodamentoFornitoreSupporto = False
              '
              Me.StringaQuerySQL_internal += ", Postazioni.SIDFornitoreSupporto"
              Me.StringaQuerySQL_internal += ", Postazioni.SIDContratto"
              Me.StringaQuerySQL_internal += ", Postazioni.SIDPriorità"
              Me.StringaQuerySQL_internal += ", Postazioni.SIDCopertura"
            End If
          ' The two support group type levels and the support group share one guarded block that
          ' appends three SIDs.
          Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO, IndiceColonnaTabellaPostazioni.DESCRIZIONE_GRUPPO_SUPPORTO
            If SwPrimaVoltaAccodamentoTipoGruppoSupporto = True Then
              '
              SwPrimaVoltaAccodamentoTipoGruppoSupporto = False
              '
              Me.StringaQuerySQL_internal += ", Postazioni.SIDTipoGruppoSupporto1"
              Me.StringaQuerySQL_internal += ", Postazioni.SIDTipoGruppoSupporto2"
              Me.StringaQuerySQL_internal += ", Postazioni.SIDGruppoSupporto"
            End If
          Case IndiceColonnaTabellaPostazioni.ATTIVA_AGGIORNAMENTO_AUTOMATICO
            Me.StringaQuerySQL_internal += ", Postazioni.AttivaAggiornamentoAutomatico"
          Case IndiceColonnaTabellaPostazioni.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO
            Me.StringaQuerySQL_internal += ", Postazioni.DataUltimoAggiornamentoAutomatico"
          Case IndiceColonnaTabellaPostazioni.DIPARTIMENTO
            Me.StringaQuerySQL_internal += ", Postazioni.Dipartimento"
          Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE_MANAGER
            Me.StringaQuerySQL_internal += ", Postazioni.SIDPostazioneManager"
          Case IndiceColonnaTabellaPostazioni.MATRICOLA_AZIENDALE
            Me.StringaQuerySQL_internal += ", Postazioni.MatricolaAziendale"
          Case IndiceColonnaTabellaPostazioni.SWPUBLIC
            Me.StringaQuerySQL_internal += ", Postazioni.SwPublic"
          Case IndiceColonnaTabellaPostazioni.PREFISSO
            Me.StringaQuerySQL_internal += ", Postazioni.Prefisso"
          Case IndiceColonnaTabellaPostazioni.RUOLO
            Me.StringaQuerySQL_internal += ", Postazioni.Ruolo"
          ' Any column index not listed above adds nothing to the select.
          Case Else
            'Nessuna query da accodare
        End Select
      End If
    Next i
    '
    If Me.SwSelectWithDistinct_internal = True AndAlso SwPrimaVoltaAccodamentoDescrizionePostazione = True Then
      Me.StringaQuerySQL_internal += ", Postazioni.DescrizionePostazione"
    End If
    '
  End Sub

#End Region

End Class
