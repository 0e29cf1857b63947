' Builds the pieces of the search form's SQL query for the supplier and contract tabs, and the
' scope predicates that limit hardware, workstation, ticket, enterprise-service, supplier and
' contract searches. The two composition subs write the FROM, JOIN and WHERE strings into shared
' form fields, and they combine the user's text conditions with the matching scope function's
' result. Each scope function only returns a string and changes no state. Scope always starts from
' the organisation: when SIDOrganizzazioneAmbito_internal is GUID_NULLO, every scope function
' returns an empty string, and the composition subs then use the bare search conditions. Two
' support helpers set focus on the current tab's first search box and turn the organisation scope
' into a display label.
Imports LanleRix.Ticketing
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.CacheDatiGlobali
Imports System.Data.SqlClient
Imports System.Data.DataRowVersion
Imports System.Windows.Forms
Imports LanleRix.Registry
Imports System.Drawing
Imports LanleRix.ModuliComuni.frmSaveFilter
Imports LanleRix.Forms
Imports LanleRix.ModuliComuni
Imports LanleRix.Struttura
Imports LanleRix.ImageControls
Imports System.Drawing.Imaging
Imports LanleRix.ModuliStampa



Partial Public Class FormRicercaElementi350
  Inherits Form

#Region "Routine di servizio"

#Region "   Metodi di composizione della query"

  ''' <summary>
  ''' Composes the supplier-tab query: Fornitori inner-joined to Organizzazioni, with a WHERE built
  ''' from the supplier text fields that are not blank, each matched as a substring with LIKE
  ''' '%value%'. The scope from StringaSQLAmbitoFornitore is ANDed on when it is not empty. If every
  ''' field is blank after trimming, StringaWhereSQL_internal is not assigned here and keeps
  ''' whatever it held before.
  ''' </summary>
  Private Sub CompilaStringheQueryFornitore()
    ' Accumulates the conditions in order; whether it is still empty decides if the next condition
    ' needs a connector in front of it.
    Dim StringaWhereDaAnalizzare As String = ""

    ' The fallback FROM and JOIN strings are emptied because the supplier search has no fallback
    ' levels, so values written into these shared fields by another composition method are not
    ' reused with this query.
    StringaFromSQL_internal = " from Fornitori"
    StringaFromSQLFallBackPrimoLivello_internal = ""
    StringaFromSQLFallBackSecondoLivello_internal = ""

    ' As an inner join, it keeps only suppliers whose SIDOrganizzazione matches an Organizzazioni
    ' row.
    StringaJoinSQL_internal = " inner join Organizzazioni"
    StringaJoinSQL_internal &=
      "   on Fornitori.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

    StringaJoinSQLFallBackPrimoLivello_internal = ""
    StringaJoinSQLFallBackSecondoLivello_internal = ""

    ' A field counts as entered only if it is non-empty after Trim, so a field of spaces alone
    ' adds no condition.
    If DescrizioneFornitore_internal.Trim <> "" Or IndirizzoFornitore_internal.Trim <> "" Or
      TelefonoFornitore_internal.Trim <> "" Or eMailFornitore_internal.Trim <> "" Or
      SitoWebFornitore_internal.Trim <> "" Or NoteFornitore_internal.Trim <> "" Then

      'Compilo la stringa di WHERE per i campi stringa relativi al fornitore.
      If DescrizioneFornitore_internal.Trim <> "" Then
        ' The description is tested first, so it never takes a connector. The Trim is used only
        ' for the emptiness test; the untrimmed value is what goes to FormattaStringaPerQuerySQL.
        StringaWhereDaAnalizzare &= " Fornitori.DescrizioneFornitore like '%" &
            LogiXSP_internal.FormattaStringaPerQuerySQL(DescrizioneFornitore_internal) & "%'"
      End If
      If IndirizzoFornitore_internal.Trim <> "" Then
        ' A connector is added only when a condition already precedes this one. The text of the
        ' selected item in this field's own combo box is concatenated directly between the two
        ' conditions, so it supplies the logical operator. Example: description "abc" and address
        ' "via" give " Fornitori.DescrizioneFornitore like '%abc%'" followed by the item text and
        ' then " Fornitori.Indirizzo like '%via%'".
        If StringaWhereDaAnalizzare <> "" Then
          StringaWhereDaAnalizzare &= ComboBoxTipoRicercaIndirizzoFornitore.SelectedItem &
            " Fornitori.Indirizzo like '%" &
            LogiXSP_internal.FormattaStringaPerQuerySQL(IndirizzoFornitore_internal) & "%'"
        Else
          ' With no description entered, the address becomes the first condition and takes no
          ' connector.
          StringaWhereDaAnalizzare &= " Fornitori.Indirizzo like '%" &
              LogiXSP_internal.FormattaStringaPerQuerySQL(IndirizzoFornitore_internal) & "%'"
        End If
      End If
      ' Same pattern as the address. Each later field has its own combo box, so the operator can
      ' differ per field. Conditions are always joined in the fixed order description, address,
      ' phone, e-mail, web site, notes, without inner parentheses, so if the items mix AND and OR,
      ' SQL precedence decides the grouping and field order does not.
      If TelefonoFornitore_internal.Trim <> "" Then
        If StringaWhereDaAnalizzare <> "" Then
          StringaWhereDaAnalizzare &= ComboBoxTipoRicercaTelefonoFornitore.SelectedItem &
            " Fornitori.Telefono like '%" &
            LogiXSP_internal.FormattaStringaPerQuerySQL(TelefonoFornitore_internal) & "%'"
        Else
          StringaWhereDaAnalizzare &= " Fornitori.Telefono like '%" &
            LogiXSP_internal.FormattaStringaPerQuerySQL(TelefonoFornitore_internal) & "%'"
        End If
      End If
      If eMailFornitore_internal.Trim <> "" Then
        If StringaWhereDaAnalizzare <> "" Then
          StringaWhereDaAnalizzare &= ComboBoxTipoRicercaEmailFornitore.SelectedItem &
            " Fornitori.eMail like '%" &
            LogiXSP_internal.FormattaStringaPerQuerySQL(eMailFornitore_internal) & "%'"
        Else
          StringaWhereDaAnalizzare &= " Fornitori.eMail like '%" &
            LogiXSP_internal.FormattaStringaPerQuerySQL(eMailFornitore_internal) & "%'"
        End If
      End If
      If SitoWebFornitore_internal.Trim <> "" Then
        If StringaWhereDaAnalizzare <> "" Then
          StringaWhereDaAnalizzare &= ComboBoxTipoRicercaSitoWebFornitore.SelectedItem &
            " Fornitori.SitoWeb like '%" &
            LogiXSP_internal.FormattaStringaPerQuerySQL(SitoWebFornitore_internal) & "%'"
        Else
          StringaWhereDaAnalizzare &= " Fornitori.SitoWeb like '%" &
            LogiXSP_internal.FormattaStringaPerQuerySQL(SitoWebFornitore_internal) & "%'"
        End If
      End If
      ' Notes is the last field, so its combo box only ever joins it to whatever precedes it.
      If NoteFornitore_internal.Trim <> "" Then
        If StringaWhereDaAnalizzare <> "" Then
          StringaWhereDaAnalizzare &= ComboBoxTipoRicercaNoteFornitore.SelectedItem &
            " Fornitori.NoteFornitore like '%" &
            LogiXSP_internal.FormattaStringaPerQuerySQL(NoteFornitore_internal) & "%'"
        Else
          StringaWhereDaAnalizzare &= " Fornitori.NoteFornitore like '%" &
            LogiXSP_internal.FormattaStringaPerQuerySQL(NoteFornitore_internal) & "%'"
        End If
      End If

      ' StringaSQLAmbitoFornitore is a parameterless function called here without parentheses;
      ' Trim drops its leading space. Parenthesising both parts keeps any OR in the user
      ' conditions from escaping the scope. Example: with organisation O in scope and description
      ' "abc", the result is " where ( Fornitori.DescrizioneFornitore like '%abc%') and
      ' (Fornitori.SIDOrganizzazione = 'O')".
      If StringaSQLAmbitoFornitore.Trim <> "" Then
        StringaWhereSQL_internal = " where (" & StringaWhereDaAnalizzare & ") and (" & StringaSQLAmbitoFornitore.Trim & ")"
      Else
        'Aggiungo la parte di WHERE associata al fornitore.
        StringaWhereSQL_internal = " where " & StringaWhereDaAnalizzare
      End If

    End If 'Condizione di ricerca sul fornitore inserita.
  End Sub

  ''' <summary>
  ''' Composes the contract-tab query: Contratti joined to Organizzazioni and Fornitori, with a
  ''' WHERE built from description and notes. It follows the same rules as the supplier version:
  ''' blank fields leave StringaWhereSQL_internal untouched, the first condition has no connector,
  ''' and the scope from StringaSQLAmbitoContratto is ANDed on in parentheses.
  ''' </summary>
  Private Sub CompilaStringheQueryContratto()
    Dim StringaWhereDaAnalizzare As String = ""

    StringaFromSQL_internal = " from Contratti"
    StringaFromSQLFallBackPrimoLivello_internal = ""
    StringaFromSQLFallBackSecondoLivello_internal = ""

    StringaJoinSQL_internal = " inner join Organizzazioni"
    StringaJoinSQL_internal &=
      "   on Contratti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

    ' The supplier join matches on both organisation and supplier id, so a contract pairs only
    ' with its supplier inside the same organisation. As an inner join, it drops contracts with no
    ' matching supplier row.
    StringaJoinSQL_internal &= " inner join Fornitori"
    StringaJoinSQL_internal &=
      "   on Contratti.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
    StringaJoinSQL_internal &=
      "   and Contratti.SIDFornitore = Fornitori.SIDFornitore"

    ' Emptied for the same reason as in the supplier query: contracts have no fallback levels.
    StringaJoinSQLFallBackPrimoLivello_internal = ""
    StringaJoinSQLFallBackSecondoLivello_internal = ""

    If DescrizioneContratto_internal.Trim <> "" Or NoteContratto_internal.Trim <> "" Then

      'Compilo la stringa di WHERE per i campi stringa relativi al contratto.
      If DescrizioneContratto_internal.Trim <> "" Then
        ' These column names are unqualified, so each must exist in only one of Contratti,
        ' Organizzazioni and Fornitori; a same-named column in another joined table would make the
        ' reference ambiguous to SQL Server.
        StringaWhereDaAnalizzare &= " DescrizioneContratto like '%" &
            LogiXSP_internal.FormattaStringaPerQuerySQL(DescrizioneContratto_internal) & "%'"
      End If
      If NoteContratto_internal.Trim <> "" Then
        If StringaWhereDaAnalizzare <> "" Then
          ' Only the notes field can follow another condition, so this is the one place where a
          ' contract connector is taken from a combo box.
          StringaWhereDaAnalizzare &= ComboBoxTipoRicercaNoteContratto.SelectedItem &
            " NoteContratto like '%" &
            LogiXSP_internal.FormattaStringaPerQuerySQL(NoteContratto_internal) & "%'"
        Else
          StringaWhereDaAnalizzare &= " NoteContratto like '%" &
            LogiXSP_internal.FormattaStringaPerQuerySQL(NoteContratto_internal) & "%'"
        End If
      End If

      ' The scope can hold an organisation and also a supplier, joined by "and", so the
      ' parentheses group it as one term against the user conditions.
      If StringaSQLAmbitoContratto.Trim <> "" Then
        StringaWhereSQL_internal = " where (" & StringaWhereDaAnalizzare & ") and (" & StringaSQLAmbitoContratto.Trim & ")"
      Else
        'Aggiungo la parte di WHERE associata al contratto.
        StringaWhereSQL_internal = " where " & StringaWhereDaAnalizzare
      End If

    End If 'Condizione di ricerca sul contratto inserita.
  End Sub

  ''' <summary>
  ''' Hardware scope predicate. It references both Postazioni and Hardware columns, so the query it
  ''' is combined with must make both tables available. The organisation is required. After it, a
  ''' supplier (ElseIf) excludes the whole location chain. Location levels nest: each is added only
  ''' when its parent is set. Example: area A and floor P set with site blank yield only the
  ''' organisation and area A.
  ''' </summary>
  Private Function StringaSQLAmbitoOggettoHardware() As String
    Dim StringaAmbito As String = ""

    If SIDOrganizzazioneAmbito_internal <> GUID_NULLO Then
      StringaAmbito &= " Postazioni.SIDOrganizzazione = '" & SIDOrganizzazioneAmbito_internal.ToString() & "'"
      If SIDFornitoreAmbito_internal <> GUID_NULLO Then
        ' The OR is parenthesised so it stays inside the AND with the organisation. An item
        ' matches when the scoped supplier is either its purchase supplier or its support
        ' supplier. Example: " Postazioni.SIDOrganizzazione = 'O' and
        ' (Hardware.SIDFornitoreAcquisto = 'F' or Hardware.SIDFornitoreSupporto = 'F')".
        StringaAmbito &= " and (Hardware.SIDFornitoreAcquisto = '" & SIDFornitoreAmbito_internal.ToString() &
          "' or Hardware.SIDFornitoreSupporto = '" & SIDFornitoreAmbito_internal.ToString() & "')"
      ElseIf SIDAreaAmbito_internal <> GUID_NULLO Then
        ' The area is reached only when no supplier is scoped; this makes supplier and location
        ' mutually exclusive.
        StringaAmbito &= " and Postazioni.SIDArea = '" & SIDAreaAmbito_internal.ToString() & "'"
        If SIDSitoAmbito_internal <> GUID_NULLO Then
          StringaAmbito &= " and Postazioni.SIDSito = '" & SIDSitoAmbito_internal.ToString() & "'"
          If SIDBuildingAmbito_internal <> GUID_NULLO Then
            StringaAmbito &= " and Postazioni.SIDBuilding = '" & SIDBuildingAmbito_internal.ToString() & "'"
            If SIDPianoAmbito_internal <> GUID_NULLO Then
              StringaAmbito &= " and Postazioni.SIDPiano = '" & SIDPianoAmbito_internal.ToString() & "'"
              If SIDRoomAmbito_internal <> GUID_NULLO Then
                StringaAmbito &= " and Postazioni.SIDRoom = '" & SIDRoomAmbito_internal.ToString() & "'"
                If SIDPostazioneAmbito_internal <> GUID_NULLO Then
                  StringaAmbito &= " and Postazioni.SIDPostazione = '" & SIDPostazioneAmbito_internal.ToString() & "'"
                End If
              End If
            End If
          End If
        End If
      End If
    End If

    Return StringaAmbito
  End Function

  ''' <summary>
  ''' Workstation scope, with the same structure as the hardware scope, except that it uses only
  ''' Postazioni columns and matches the supplier only against Postazioni.SIDFornitoreSupporto.
  ''' </summary>
  Private Function StringaSQLAmbitoPostazione() As String
    Dim StringaAmbito As String = ""

    If SIDOrganizzazioneAmbito_internal <> GUID_NULLO Then
      StringaAmbito &= " Postazioni.SIDOrganizzazione = '" & SIDOrganizzazioneAmbito_internal.ToString() & "'"
      If SIDFornitoreAmbito_internal <> GUID_NULLO Then
        StringaAmbito &= " and Postazioni.SIDFornitoreSupporto = '" & SIDFornitoreAmbito_internal.ToString() & "'"
      ElseIf SIDAreaAmbito_internal <> GUID_NULLO Then
        StringaAmbito &= " and Postazioni.SIDArea = '" & SIDAreaAmbito_internal.ToString() & "'"
        If SIDSitoAmbito_internal <> GUID_NULLO Then
          StringaAmbito &= " and Postazioni.SIDSito = '" & SIDSitoAmbito_internal.ToString() & "'"
          If SIDBuildingAmbito_internal <> GUID_NULLO Then
            StringaAmbito &= " and Postazioni.SIDBuilding = '" & SIDBuildingAmbito_internal.ToString() & "'"
            If SIDPianoAmbito_internal <> GUID_NULLO Then
              StringaAmbito &= " and Postazioni.SIDPiano = '" & SIDPianoAmbito_internal.ToString() & "'"
              If SIDRoomAmbito_internal <> GUID_NULLO Then
                StringaAmbito &= " and Postazioni.SIDRoom = '" & SIDRoomAmbito_internal.ToString() & "'"
                If SIDPostazioneAmbito_internal <> GUID_NULLO Then
                  StringaAmbito &= " and Postazioni.SIDPostazione = '" & SIDPostazioneAmbito_internal.ToString() & "'"
                End If
              End If
            End If
          End If
        End If
      End If
    End If

    Return StringaAmbito
  End Function

  ''' <summary>
  ''' Ticket scope on StoricoChiamate. After the organisation, exactly one branch applies, in
  ''' priority order: service group, then support supplier, then the location chain. The group and
  ''' location tests call dbo scalar functions with the ticket's four-part key (organisation, call
  ''' type, year, number) and compare the returned id with the selected one, so they are evaluated
  ''' row by row.
  ''' </summary>
  Private Function StringaSQLAmbitoTicket() As String
    Dim StringaAmbito As String = ""

    If SIDOrganizzazioneAmbito_internal <> GUID_NULLO Then
      StringaAmbito &= " StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazioneAmbito_internal.ToString() & "'"
      If SIDGruppoDiServiziAmbito_internal <> GUID_NULLO Then
        ' The pieces are concatenated without line breaks, so the padding spaces end up only as
        ' extra whitespace inside one SQL line.
        StringaAmbito &= "   and dbo.FNTicketObjectGruppoDiServizi(StoricoChiamate.SIDOrganizzazione,"
        StringaAmbito &= "                                         StoricoChiamate.SIDTipoChiamata,"
        StringaAmbito &= "                                         StoricoChiamate.AnnoRiferimento,"
        StringaAmbito &= "                                         StoricoChiamate.NumeroChiamata) = '" & SIDGruppoDiServiziAmbito_internal.ToString() & "'"
      ElseIf SIDFornitoreAmbito_internal <> GUID_NULLO Then
        ' Reached only when no service group is scoped; the supplier is compared directly with the
        ' ticket's own support-supplier column.
        StringaAmbito &= "   and StoricoChiamate.SIDFornitoreSupporto = '" & SIDFornitoreAmbito_internal.ToString() & "'"
      ElseIf SIDAreaAmbito_internal <> GUID_NULLO Then
        StringaAmbito &= "   and dbo.FNTicketObjectPositionArea(StoricoChiamate.SIDOrganizzazione,"
        StringaAmbito &= "                                      StoricoChiamate.SIDTipoChiamata,"
        StringaAmbito &= "                                      StoricoChiamate.AnnoRiferimento,"
        StringaAmbito &= "                                      StoricoChiamate.NumeroChiamata) = '" & SIDAreaAmbito_internal.ToString() & "'"
        ' Each deeper level is added only when the level above is set, giving at most area, site,
        ' building, floor, room and workstation, all ANDed together.
        If SIDSitoAmbito_internal <> GUID_NULLO Then
          StringaAmbito &= "   and dbo.FNTicketObjectPositionSito(StoricoChiamate.SIDOrganizzazione,"
          StringaAmbito &= "                                      StoricoChiamate.SIDTipoChiamata,"
          StringaAmbito &= "                                      StoricoChiamate.AnnoRiferimento,"
          StringaAmbito &= "                                      StoricoChiamate.NumeroChiamata) = '" & SIDSitoAmbito_internal.ToString() & "'"
          If SIDBuildingAmbito_internal <> GUID_NULLO Then
            StringaAmbito &= "   and dbo.FNTicketObjectPositionBuilding(StoricoChiamate.SIDOrganizzazione,"
            StringaAmbito &= "                                          StoricoChiamate.SIDTipoChiamata,"
            StringaAmbito &= "                                          StoricoChiamate.AnnoRiferimento,"
            StringaAmbito &= "                                          StoricoChiamate.NumeroChiamata) = '" & SIDBuildingAmbito_internal.ToString() & "'"
            If SIDPianoAmbito_internal <> GUID_NULLO Then
              StringaAmbito &= "   and dbo.FNTicketObjectPositionPiano(StoricoChiamate.SIDOrganizzazione,"
              StringaAmbito &= "                                       StoricoChiamate.SIDTipoChiamata,"
              StringaAmbito &= "                                       StoricoChiamate.AnnoRiferimento,"
              StringaAmbito &= "                                       StoricoChiamate.NumeroChiamata) = '" & SIDPianoAmbito_internal.ToString() & "'"
              If SIDRoomAmbito_internal <> GUID_NULLO Then
                StringaAmbito &= "   and dbo.FNTicketObjectPositionRoom(StoricoChiamate.SIDOrganizzazione,"
                StringaAmbito &= "                                      StoricoChiamate.SIDTipoChiamata,"
                StringaAmbito &= "                                      StoricoChiamate.AnnoRiferimento,"
                StringaAmbito &= "                                      StoricoChiamate.NumeroChiamata) = '" & SIDRoomAmbito_internal.ToString() & "'"
                If SIDPostazioneAmbito_internal <> GUID_NULLO Then
                  StringaAmbito &= "   and dbo.FNTicketObjectPositionPostazione(StoricoChiamate.SIDOrganizzazione,"
                  StringaAmbito &= "                                            StoricoChiamate.SIDTipoChiamata,"
                  StringaAmbito &= "                                            StoricoChiamate.AnnoRiferimento,"
                  StringaAmbito &= "                                            StoricoChiamate.NumeroChiamata) = '" & SIDPostazioneAmbito_internal.ToString() & "'"
                End If
              End If
            End If
          End If
        End If
      End If
    End If

    Return StringaAmbito
  End Function

  ''' <summary>
  ''' Builds the same predicates as StringaSQLAmbitoTicket, with every column read from
  ''' VWListOfTicketsAssignedToMyGroups instead of StoricoChiamate. A change to the ticket scope
  ''' rules must be repeated here and in the second-level version, or the three variants will filter
  ''' differently.
  ''' </summary>
  Private Function StringaSQLAmbitoTicketFallbackPrimoLivello() As String
    Dim StringaAmbito As String = ""

    If SIDOrganizzazioneAmbito_internal <> GUID_NULLO Then
      StringaAmbito &= " VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = '" & SIDOrganizzazioneAmbito_internal.ToString() & "'"
      If SIDGruppoDiServiziAmbito_internal <> GUID_NULLO Then
        StringaAmbito &= "   and dbo.FNTicketObjectGruppoDiServizi(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
        StringaAmbito &= "                                         VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
        StringaAmbito &= "                                         VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
        StringaAmbito &= "                                         VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDGruppoDiServiziAmbito_internal.ToString() & "'"
      ElseIf SIDFornitoreAmbito_internal <> GUID_NULLO Then
        StringaAmbito &= "   and VWListOfTicketsAssignedToMyGroups.SIDFornitoreSupporto = '" & SIDFornitoreAmbito_internal.ToString() & "'"
      ElseIf SIDAreaAmbito_internal <> GUID_NULLO Then
        StringaAmbito &= "   and dbo.FNTicketObjectPositionArea(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
        StringaAmbito &= "                                      VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
        StringaAmbito &= "                                      VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
        StringaAmbito &= "                                      VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDAreaAmbito_internal.ToString() & "'"
        If SIDSitoAmbito_internal <> GUID_NULLO Then
          StringaAmbito &= "   and dbo.FNTicketObjectPositionSito(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
          StringaAmbito &= "                                      VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
          StringaAmbito &= "                                      VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
          StringaAmbito &= "                                      VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDSitoAmbito_internal.ToString() & "'"
          If SIDBuildingAmbito_internal <> GUID_NULLO Then
            StringaAmbito &= "   and dbo.FNTicketObjectPositionBuilding(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
            StringaAmbito &= "                                          VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
            StringaAmbito &= "                                          VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
            StringaAmbito &= "                                          VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDBuildingAmbito_internal.ToString() & "'"
            If SIDPianoAmbito_internal <> GUID_NULLO Then
              StringaAmbito &= "   and dbo.FNTicketObjectPositionPiano(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
              StringaAmbito &= "                                       VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
              StringaAmbito &= "                                       VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
              StringaAmbito &= "                                       VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDPianoAmbito_internal.ToString() & "'"
              If SIDRoomAmbito_internal <> GUID_NULLO Then
                StringaAmbito &= "   and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                StringaAmbito &= "                                      VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                StringaAmbito &= "                                      VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                StringaAmbito &= "                                      VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDRoomAmbito_internal.ToString() & "'"
                If SIDPostazioneAmbito_internal <> GUID_NULLO Then
                  StringaAmbito &= "   and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione,"
                  StringaAmbito &= "                                            VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata,"
                  StringaAmbito &= "                                            VWListOfTicketsAssignedToMyGroups.AnnoRiferimento,"
                  StringaAmbito &= "                                            VWListOfTicketsAssignedToMyGroups.NumeroChiamata) = '" & SIDPostazioneAmbito_internal.ToString() & "'"
                End If
              End If
            End If
          End If
        End If
      End If
    End If

    Return StringaAmbito
  End Function

  ''' <summary>
  ''' Builds the same predicates again, this time on VWListOfTicketsAssignedToMe; keep it in step
  ''' with the two other ticket scope functions.
  ''' </summary>
  Private Function StringaSQLAmbitoTicketFallbackSecondoLivello() As String
    Dim StringaAmbito As String = ""

    If SIDOrganizzazioneAmbito_internal <> GUID_NULLO Then
      StringaAmbito &= " VWListOfTicketsAssignedToMe.SIDOrganizzazione = '" & SIDOrganizzazioneAmbito_internal.ToString() & "'"
      If SIDGruppoDiServiziAmbito_internal <> GUID_NULLO Then
        StringaAmbito &= "   and dbo.FNTicketObjectGruppoDiServizi(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
        StringaAmbito &= "                                         VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
        StringaAmbito &= "                                         VWListOfTicketsAssignedToMe.AnnoRiferimento,"
        StringaAmbito &= "                                         VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDGruppoDiServiziAmbito_internal.ToString() & "'"
      ElseIf SIDFornitoreAmbito_internal <> GUID_NULLO Then
        StringaAmbito &= "   and VWListOfTicketsAssignedToMe.SIDFornitoreSupporto = '" & SIDFornitoreAmbito_internal.ToString() & "'"
      ElseIf SIDAreaAmbito_internal <> GUID_NULLO Then
        StringaAmbito &= "   and dbo.FNTicketObjectPositionArea(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
        StringaAmbito &= "                                      VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
        StringaAmbito &= "                                      VWListOfTicketsAssignedToMe.AnnoRiferimento,"
        StringaAmbito &= "                                      VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDAreaAmbito_internal.ToString() & "'"
        If SIDSitoAmbito_internal <> GUID_NULLO Then
          StringaAmbito &= "   and dbo.FNTicketObjectPositionSito(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
          StringaAmbito &= "                                      VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
          StringaAmbito &= "                                      VWListOfTicketsAssignedToMe.AnnoRiferimento,"
          StringaAmbito &= "                                      VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDSitoAmbito_internal.ToString() & "'"
          If SIDBuildingAmbito_internal <> GUID_NULLO Then
            StringaAmbito &= "   and dbo.FNTicketObjectPositionBuilding(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
            StringaAmbito &= "                                          VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
            StringaAmbito &= "                                          VWListOfTicketsAssignedToMe.AnnoRiferimento,"
            StringaAmbito &= "                                          VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDBuildingAmbito_internal.ToString() & "'"
            If SIDPianoAmbito_internal <> GUID_NULLO Then
              StringaAmbito &= "   and dbo.FNTicketObjectPositionPiano(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
              StringaAmbito &= "                                       VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
              StringaAmbito &= "                                       VWListOfTicketsAssignedToMe.AnnoRiferimento,"
              StringaAmbito &= "                                       VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDPianoAmbito_internal.ToString() & "'"
              If SIDRoomAmbito_internal <> GUID_NULLO Then
                StringaAmbito &= "   and dbo.FNTicketObjectPositionRoom(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                StringaAmbito &= "                                      VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                StringaAmbito &= "                                      VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                StringaAmbito &= "                                      VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDRoomAmbito_internal.ToString() & "'"
                If SIDPostazioneAmbito_internal <> GUID_NULLO Then
                  StringaAmbito &= "   and dbo.FNTicketObjectPositionPostazione(VWListOfTicketsAssignedToMe.SIDOrganizzazione,"
                  StringaAmbito &= "                                            VWListOfTicketsAssignedToMe.SIDTipoChiamata,"
                  StringaAmbito &= "                                            VWListOfTicketsAssignedToMe.AnnoRiferimento,"
                  StringaAmbito &= "                                            VWListOfTicketsAssignedToMe.NumeroChiamata) = '" & SIDPostazioneAmbito_internal.ToString() & "'"
                End If
              End If
            End If
          End If
        End If
      End If
    End If

    Return StringaAmbito
  End Function

  ''' <summary>
  ''' Enterprise-service scope. The organisation is tested on SEGruppiDiServiziServiziEnterprise and
  ''' the service group on SEGruppiDiServizi, so both tables must be present in the query. The group
  ''' takes priority over the support supplier. There are no location levels, so area and below are
  ''' ignored here.
  ''' </summary>
  Private Function StringaSQLAmbitoServizioEnterprise() As String
    Dim StringaAmbito As String = ""

    If SIDOrganizzazioneAmbito_internal <> GUID_NULLO Then
      StringaAmbito &= " SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazioneAmbito_internal.ToString() & "'"
      If SIDGruppoDiServiziAmbito_internal <> GUID_NULLO Then
        StringaAmbito &= " and SEGruppiDiServizi.SIDGruppoDiServizi = '" & SIDGruppoDiServiziAmbito_internal.ToString() & "'"
      ElseIf SIDFornitoreAmbito_internal <> GUID_NULLO Then
        StringaAmbito &= " and SEGruppiDiServiziServiziEnterprise.SIDFornitoreSupporto = '" & SIDFornitoreAmbito_internal.ToString() & "'"
      End If
    End If

    Return StringaAmbito
  End Function

  ''' <summary>
  ''' Supplier scope uses the organisation alone; any supplier, group or location scope values are
  ''' ignored for this search.
  ''' </summary>
  Private Function StringaSQLAmbitoFornitore() As String
    Dim StringaAmbito As String = ""

    If SIDOrganizzazioneAmbito_internal <> GUID_NULLO Then
      StringaAmbito &= " Fornitori.SIDOrganizzazione = '" & SIDOrganizzazioneAmbito_internal.ToString() & "'"
    End If

    Return StringaAmbito
  End Function

  ''' <summary>
  ''' Contract scope: the organisation, plus Contratti.SIDFornitore when a supplier is scoped.
  ''' Location and group values play no part.
  ''' </summary>
  Private Function StringaSQLAmbitoContratto() As String
    Dim StringaAmbito As String = ""

    If SIDOrganizzazioneAmbito_internal <> GUID_NULLO Then
      StringaAmbito &= " Contratti.SIDOrganizzazione = '" & SIDOrganizzazioneAmbito_internal.ToString() & "'"
      If SIDFornitoreAmbito_internal <> GUID_NULLO Then
        StringaAmbito &= " and Contratti.SIDFornitore = '" & SIDFornitoreAmbito_internal.ToString() & "'"
      End If
    End If

    Return StringaAmbito
  End Function

#End Region

#Region "   Metodi di supporto"

  ''' <summary>
  ''' Puts focus on the first search box of the tab being shown, matching the selected tab by its
  ''' Name. A tab that is not listed gets no focus change.
  ''' </summary>
  Private Sub AttivaFocus()
    Select Case TabControlRicerca.SelectedTab.Name
      Case TabPageHardware.Name
        TextBoxNomeNetBIOS.Focus()
      Case TabPagePostazioni.Name
        TextBoxDescrizionePostazione.Focus()
      Case TabPageTicket.Name
        TextBoxNumeroChiamata.Focus()
      Case TabPageServiziEnterprise.Name
        TextBoxDescrizioneServizioEnterprise.Focus()
      Case TabPageFornitori.Name
        TextBoxDescrizioneFornitore.Focus()
      Case TabPageContratti.Name
        TextBoxDescrizioneContratto.Focus()
    End Select
  End Sub

  ''' <summary>
  ''' Produces the label for the organisation scope. GUID_NULLO means there is no organisation
  ''' restriction, shown as the resource text for the whole database. Any other id is turned into
  ''' its description, read from the current server and database.
  ''' </summary>
  Private Function RisolviStringaAmbitoOrganizzazione(ByVal SIDOrganizzazione As Guid) As String
    If SIDOrganizzazione = GUID_NULLO Then
      Return My.Resources.Tutto_il_database
    Else
      Return ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione)
    End If
  End Function

#End Region

#End Region

End Class
