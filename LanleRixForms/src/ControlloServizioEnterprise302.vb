' Lets a user view and edit one enterprise service of a service group: its texts, owner location,
' supplier, three cost-centre levels, support group, assistance switch, contract with priority and
' coverage, and three flags. The host calls CaricaDati to store the connection settings and keys.
' The Load handler then either calls RefreshServizioEnterprise to read the stored row, or runs the
' list loaders around new-service defaults. Each loader opens its own SqlConnection, runs only
' SELECT queries and selects the combo item whose Guid tag equals the matching public field. The
' shared FinestraInCaricamento flag separates these programmatic fills from user edits. Once it is
' cleared, the handlers copy each edit into the public fields, reload dependent lists (cost-centre
' levels, the contract's priorities and coverages, the coverage chart) and report the change
' through ModificaValori.
Imports LanleRix.Forms.FormRicercaPostazione
Imports LanleRix.ImageControls.utilities
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Imports LanleRix.IconeHardware.Icone
Imports LanleRix.ImageControls

''' <summary>
''' A host drives this control only through CaricaDati, RefreshServizioEnterprise, the public fields
''' and the ValoriDaModificare event. After each user edit, the handlers write the new value into
''' the public fields before they raise the event, so a listener can read the fields straight away.
''' Nothing shown here writes the edited values back to the database, so saving them is the host's
''' job.
''' </summary>
Public Class ControlloServizioEnterprise302
    ''' <summary>
    ''' Raised on every user edit, through ModificaValori only.
    ''' </summary>
    Event ValoriDaModificare()
    Event ValoriModificatiAbbandonati()
    ''' <summary>
    ''' Set True by the first user edit. This control never sets it back to False.
    ''' </summary>
    Public SwValoriModificati As Boolean = False
    ''' <summary>
    ''' Starts True, so control events raised while the controls are being filled are ignored. It is
    ''' cleared only at the end of Load or RefreshServizioEnterprise. Every loader must run while it
    ''' is True, or its programmatic selections would count as edits.
    ''' </summary>
    Private FinestraInCaricamento As Boolean = True

    ''' <summary>
    ''' Together with NomeDataBase, this goes to SP.StringaConnessione in every method that queries.
    ''' No connection is kept open between calls: each method opens and closes its own connection
    ''' from these two names.
    ''' </summary>
    Public NomeServer As String
    Public NomeDataBase As String
    ''' <summary>
    ''' Passed to the SP constructor in every method that queries. CaricaFlagServizioEnterprise also
    ''' skips all its work when this value is negative, while the other loaders run for any value.
    ''' </summary>
    Public ConnectionTimeOut As Int16

    ''' <summary>
    ''' Keys of the service row. SIDServizioEnterprise equal to GUID_NULLO means a new service, for
    ''' which no row is read.
    ''' </summary>
    Public SIDOrganizzazione As Guid
    ''' <summary>
    ''' Used only as a key of the service-row query in RefreshServizioEnterprise. Every lookup list
    ''' (suppliers, cost centres, groups, contracts, flags, owner) filters on SIDOrganizzazione
    ''' alone, so this key does not change what the combos offer.
    ''' </summary>
    Public SIDGruppoDiServizi As Guid
    Public SIDServizioEnterprise As Guid
    ''' <summary>
    ''' Always holds trimmed text. RefreshServizioEnterprise trims the column value, and the
    ''' TextChanged handler trims what was typed, so leading and trailing spaces entered by the user
    ''' are never kept here.
    ''' </summary>
    Public DescrizioneServizioEnterprise As String = ""
    ''' <summary>
    ''' Lookup SIDs. GUID_SISTEMA is the tag of the "not defined" items in the lookup combos.
    ''' </summary>
    Public SIDPostazioneProprietario As Guid
    ''' <summary>
    ''' Trimmed the same way as the description, both when it is read from the row and on every
    ''' keystroke in the notes box.
    ''' </summary>
    Public NoteServizioEnterprise As String = ""
    ''' <summary>
    ''' Each flag SID is shown only if it equals the tag of a row from its flag table. Otherwise
    ''' CaricaFlagServizioEnterprise leaves the "not defined" item at index 0 selected, while this
    ''' field keeps the stored SID.
    ''' </summary>
    Public SIDFlag1ServizioEnterprise As Guid
    Public NoteFlag1ServizioEnterprise As String = ""
    Public SIDFlag2ServizioEnterprise As Guid
    Public NoteFlag2ServizioEnterprise As String = ""
    Public SIDFlag3ServizioEnterprise As Guid
    Public NoteFlag3ServizioEnterprise As String = ""
    ''' <summary>
    ''' GUID_SISTEMA selects the synthetic "not defined" first item in CaricaFornitori. Any other
    ''' value is selected only if the organisation's supplier table has that SID; otherwise the
    ''' combo shows no selection.
    ''' </summary>
    Public SIDFornitore As Guid
    ''' <summary>
    ''' The three cost-centre SIDs form a chain. The second-level list is queried with this SID, and
    ''' the third-level list with this SID together with SIDCentroSubCosto. A change to one level
    ''' therefore requires reloading the levels below it, which is what the two cost-centre handlers
    ''' do.
    ''' </summary>
    Public SIDCentroCosto As Guid
    Public SIDCentroSubCosto As Guid
    ''' <summary>
    ''' Besides GUID_SISTEMA and real centre SIDs, this and SIDCentroSubCosto may hold GUID_NULLO.
    ''' The cost-centre handlers set that value when the reloaded lower level has no rows.
    ''' </summary>
    Public SIDCentroSubSubCosto As Guid
    ''' <summary>
    ''' GUID_SISTEMA selects the synthetic first item in CaricaGruppiSupporto. The group handler
    ''' replaces this with the tag of whatever item the user picks.
    ''' </summary>
    Public SIDGruppoSupporto As Guid
    ''' <summary>
    ''' Captured by RefreshServizioEnterprise before the cost-centre lists load. The cost-centre
    ''' handlers restore them when a query fails.
    ''' </summary>
    Private SIDCentroCostoIniziale As Guid
    Private SIDCentroSubCostoIniziale As Guid
    Private SIDCentroSubSubCostoIniziale As Guid

    ''' <summary>
    ''' Mirrors CheckBoxAttivaAssistenza. RefreshServizioEnterprise reads it from the row, or sets
    ''' it to False on a missing row or a failure, and then copies it into the checkbox. The
    ''' CheckedChanged handler copies user clicks back. CaricaDati sets only the checkbox, so before
    ''' a refresh this field may still hold its initial True.
    ''' </summary>
    Public AttivaAssistenza As Boolean = True

    ''' <summary>
    ''' Only the SIDs are public. The other contract, priority and coverage fields feed the type
    ''' label and the minute labels.
    ''' </summary>
    Public SIDContratto As Guid
    Private DescrizioneContratto As String
    ''' <summary>
    ''' Only the values 0, 1 and 2 produce a label text, in both CaricaContratti and the contract
    ''' handler. Being a Byte, it starts at 0, so before any contract row is matched the label code
    ''' treats the contract as having no expiry.
    ''' </summary>
    Private TipoContratto As Byte
    Private DataScadenzaContratto As Date
    ''' <summary>
    ''' Read with GetInt32 and widened to Long. Only type-2 contracts use these two counts,
    ''' comparing used against max to choose between the exhausted text and the "used n of m" text.
    ''' </summary>
    Private NumeroTicketMax As Long
    Private NumeroTicketUsati As Long
    Public SIDPriorità As Guid
    Private DescrizionePriorità As String
    ''' <summary>
    ''' Filled with GetInt16, which does no conversion, so the response and fix columns must come
    ''' back as smallint. The values reach the screen only through LabelMinutiResponse1 and
    ''' LabelMinutiFix1.
    ''' </summary>
    Private MinutiResponse As Integer
    Private MinutiFix As Integer
    Public SIDCopertura As Guid
    Private DescrizioneCopertura As String

    ''' <summary>
    ''' Restored by the contract handler when one of its queries fails.
    ''' </summary>
    Private SIDContrattoIniziale As Guid
    Private SIDPrioritàIniziale As Guid
    Private SIDCoperturaIniziale As Guid

    ''' <summary>
    ''' Source of every combo image and of the denied-access images. Some loaders look an image up
    ''' by key through IndexOfKey, so each key they use must be present in ImageListDinamica. A
    ''' missing key gives -1, and indexing the image collection with -1 throws.
    ''' </summary>
    Private Icone As New LanleRix.IconeHardware.Icone

    ''' <summary>
    ''' Format string passed to Format for the expiry date in the contract type label.
    ''' </summary>
    Private FormatoDataLunga As String

    ''' <summary>
    ''' Sets captions, colours and tab order, then fills the controls from the database unless the
    ''' control is in the designer. CaricaDati must have set the connection settings and keys before
    ''' this runs.
    ''' </summary>
    Private Sub ModificaServizioEnterprise302_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Captions are set first, including the caption of the SLA page that is disposed on the
        ' next step, so GlobalizzaControlli can also be called on its own and update every tab.
        GlobalizzaControlli()
        ' Disposing the SLA page removes it from the tab control, so its controls are not shown.
        ' The loaders below still write to them.
        Me.TabPageSLA.Dispose()

        ' The designer colour on these labels is replaced at run time by Transparent, so they take
        ' the background of their tab page.
        Me.LabelDescrizioneServizioEnterprise.BackColor = Color.Transparent
        Me.LabelNoteServizioEnterprise.BackColor = Color.Transparent
        Me.LabelFlag1ServizioEnterprise.BackColor = Color.Transparent
        Me.LabelFlag2ServizioEnterprise.BackColor = Color.Transparent
        Me.LabelFlag3ServizioEnterprise.BackColor = Color.Transparent
        Me.LabelProprietario.BackColor = Color.Transparent
        Me.LabelFornitore.BackColor = Color.Transparent
        Me.LabelCentriCosto.BackColor = Color.Transparent
        Me.LabelCentriSubCosto.BackColor = Color.Transparent
        Me.LabelCentriSubSubCosto.BackColor = Color.Transparent
        Me.CheckBoxAttivaAssistenza.BackColor = Color.Transparent
        Me.LabelGruppiSupporto.BackColor = Color.Transparent
        Me.LabelContratti.BackColor = Color.Transparent
        Me.LabelTipiPriorità.BackColor = Color.Transparent
        Me.LabelMinutiResponse2.BackColor = Color.Transparent
        Me.LabelMinutiFix2.BackColor = Color.Transparent
        Me.LabelTipiCopertura.BackColor = Color.Transparent

        ' TabIndex is relative to each control's own parent. A single running counter still gives
        ' the right order inside each tab page, following the sequence below.
        Dim IndiceTab As Integer = 0
        Me.TextBoxDescrizioneServizioEnterprise.TabIndex = IndiceTab
        IndiceTab += 1
        Me.TextBoxNoteServizioEnterprise.TabIndex = IndiceTab
        IndiceTab += 1
        Me.ImageComboProprietario.TabIndex = IndiceTab
        IndiceTab += 1
        Me.ButtonSfogliaPostazioneProprietario.TabIndex = IndiceTab
        IndiceTab += 1
        Me.ImageComboFornitori.TabIndex = IndiceTab
        IndiceTab += 1
        Me.ImageComboCentriCosto.TabIndex = IndiceTab
        IndiceTab += 1
        Me.ImageComboCentriSubCosto.TabIndex = IndiceTab
        IndiceTab += 1
        Me.ImageComboCentriSubSubCosto.TabIndex = IndiceTab
        IndiceTab += 1
        ' The checkbox and the support-group combo continue the count after the three cost-centre
        ' combos, so Tab moves from the last cost level to the assistance switch within the same
        ' page sequence.
        Me.CheckBoxAttivaAssistenza.TabIndex = IndiceTab
        IndiceTab += 1
        Me.ImageComboGruppiSupporto.TabIndex = IndiceTab
        IndiceTab += 1
        Me.ImageComboContratti.TabIndex = IndiceTab
        IndiceTab += 1
        Me.ImageComboTipiPriorità.TabIndex = IndiceTab
        IndiceTab += 1
        Me.ImageComboTipiCopertura.TabIndex = IndiceTab
        IndiceTab += 1
        ' The flag combos and their note boxes come last and alternate combo, box, combo, box, so
        ' Tab moves from each flag to its own note before the next flag.
        Me.ImageComboTipiFlag1ServizioEnterprise.TabIndex = IndiceTab
        IndiceTab += 1
        Me.TextBoxNoteFlag1ServizioEnterprise.TabIndex = IndiceTab
        IndiceTab += 1
        Me.ImageComboTipiFlag2ServizioEnterprise.TabIndex = IndiceTab
        IndiceTab += 1
        Me.TextBoxNoteFlag2ServizioEnterprise.TabIndex = IndiceTab
        IndiceTab += 1
        Me.ImageComboTipiFlag3ServizioEnterprise.TabIndex = IndiceTab
        IndiceTab += 1
        Me.TextBoxNoteFlag3ServizioEnterprise.TabIndex = IndiceTab

        ' DesignMode skips all database access when the control is shown in the designer.
        If Me.DesignMode = False Then
            ' An existing service is read from the database. A new one builds the lists around the
            ' defaults CaricaDati set. The owner combo is filled only for an existing service.
            If SIDServizioEnterprise <> ModuloFunzioni.GUID_NULLO Then
                ' RefreshServizioEnterprise raises and clears FinestraInCaricamento itself, so
                ' this branch needs no flag handling of its own.
                Me.RefreshServizioEnterprise()
            Else
                ' The lists are filled inside the loading window, and the flag is cleared only at
                ' the end, so the selections they make are not taken as edits.
                Me.FinestraInCaricamento = True
                ' After CaricaDati, the lookup fields hold GUID_SISTEMA. The supplier, first
                ' cost-centre level, support group and flag loaders therefore select their
                ' synthetic "not defined" items.
                Me.CaricaFornitori()
                Me.CaricaCentriDiCosto()
                Me.CaricaGruppiSupporto()
                ' CaricaContratti also fills priorities and coverages and draws the chart, so a
                ' new service gets its SLA lists from the contract tagged GUID_SISTEMA, if the
                ' organisation has one.
                Me.CaricaContratti()
                ' The flag lists read only the three flag SIDs and no other list, so their place
                ' in this sequence does not change what they show.
                Me.CaricaFlagServizioEnterprise()
                Me.FinestraInCaricamento = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Puts the caret in the description box, which Load places first in the tab sequence.
    ''' </summary>
    Public Sub SetFocusIniziale()
        Me.TextBoxDescrizioneServizioEnterprise.Focus()
    End Sub

    ''' <summary>
    ''' Sets captions and images from the resources of the current UI culture. The two hidden
    ''' picture boxes receive the blank and forbidden calendar templates that DisegnaGrafico clones.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.TabPageGenerale.Text = My.Resources.Generale
        Me.TabPageCentriDiCosto.Text = My.Resources.Centri_di_costo
        Me.TabPageSLA.Text = My.Resources.SLA
        Me.TabPageFlag.Text = My.Resources.Flag
        Me.LabelDescrizioneServizioEnterprise.Text = My.Resources.Descrizione
        Me.LabelNoteServizioEnterprise.Text = My.Resources.Note
        Me.LabelProprietario.Text = My.Resources.Proprietario
        Me.LabelFornitore.Text = My.Resources.Fornitore
        Me.LabelCentriCosto.Text = My.Resources.Centro_di_costo
        Me.LabelCentriSubCosto.Text = My.Resources.Centro_di_sub_costo
        Me.LabelCentriSubSubCosto.Text = My.Resources.Centro_di_sub_sub_costo
        Me.LabelNoteServizioEnterprise.Text = My.Resources.Note
        Me.CheckBoxAttivaAssistenza.Text = My.Resources.Attiva_assistenza
        Me.LabelGruppiSupporto.Text = My.Resources.Gruppo_supporto
        Me.LabelContratti.Text = My.Resources.Contratto
        Me.LabelTipiPriorità.Text = My.Resources.Priorità
        Me.LabelMinutiResponse2.Text = My.Resources.Risposta
        Me.LabelMinutiFix2.Text = My.Resources.Fix
        Me.LabelTipiCopertura.Text = My.Resources.Copertura
        ' The visible chart starts as the blank calendar, the same image as the hidden template.
        ' It shows an empty week until DisegnaGrafico replaces it with a clone carrying the
        ' coverage bars.
        Me.PictureBoxGrafico.Image = My.Resources.IMG_CALENDARIO
        Me.PictureBoxGraficoNascosto.Image = My.Resources.IMG_CALENDARIO
        Me.PictureBoxGraficoNascostoVietato.Image = My.Resources.IMG_CALENDARIO_VIETATO
        Me.LabelFlag1ServizioEnterprise.Text = My.Resources.Flag1
        Me.LabelFlag2ServizioEnterprise.Text = My.Resources.Flag2
        Me.LabelFlag3ServizioEnterprise.Text = My.Resources.Flag3
    End Sub

    ''' <summary>
    ''' Stores connection settings and keys, and nothing is read from the database here. For a new
    ''' service (GUID_NULLO) it also clears the texts, sets every lookup to GUID_SISTEMA and turns
    ''' assistance on. For an existing service the Load handler reads the values. If this is called
    ''' after the control has loaded, nothing is redisplayed until RefreshServizioEnterprise runs.
    ''' </summary>
    Public Sub CaricaDati(
            Server As String,
            DataBase As String,
            ConnTimeOut As Int16,
            Organizzazione As Guid,
            GruppoDiServizi As Guid,
            ServizioEnterprise As Guid,
            LongDateFormat As String)

        Dim SP As New SP(Me.ConnectionTimeOut)

        ' Only fields are assigned here. The loaders read these fields later, so the values take
        ' effect on the next Load or RefreshServizioEnterprise, not at this call.
        Me.NomeServer = Server
        Me.NomeDataBase = DataBase
        Me.ConnectionTimeOut = ConnTimeOut
        Me.FormatoDataLunga = LongDateFormat

        Me.SIDOrganizzazione = Organizzazione
        Me.SIDGruppoDiServizi = GruppoDiServizi
        Me.SIDServizioEnterprise = ServizioEnterprise

        ' A new service has no row to read. The text boxes are cleared directly, and every lookup
        ' SID is set so that Load's new-service branch can build the lists around it.
        If Me.SIDServizioEnterprise = ModuloFunzioni.GUID_NULLO Then
            ' Before Load, FinestraInCaricamento is still True, so the TextChanged handlers ignore
            ' these assignments and do not raise the change event. After Load, the same
            ' assignments would count as edits.
            Me.TextBoxDescrizioneServizioEnterprise.Text = ""
            Me.TextBoxNoteServizioEnterprise.Text = ""
            Me.SIDFlag1ServizioEnterprise = ModuloFunzioni.GUID_SISTEMA
            Me.SIDFlag2ServizioEnterprise = ModuloFunzioni.GUID_SISTEMA
            Me.SIDFlag3ServizioEnterprise = ModuloFunzioni.GUID_SISTEMA
            Me.TextBoxNoteFlag1ServizioEnterprise.Text = ""
            Me.TextBoxNoteFlag2ServizioEnterprise.Text = ""
            Me.TextBoxNoteFlag3ServizioEnterprise.Text = ""
            ' Only the checkbox is set here; the AttivaAssistenza field is not touched and keeps
            ' whatever it held. Before Load, CheckedChanged ignores this because the loading flag
            ' is still True.
            Me.CheckBoxAttivaAssistenza.Checked = True
            Me.SIDFornitore = ModuloFunzioni.GUID_SISTEMA
            Me.SIDPostazioneProprietario = ModuloFunzioni.GUID_SISTEMA
            Me.SIDCentroCosto = ModuloFunzioni.GUID_SISTEMA
            Me.SIDCentroSubCosto = ModuloFunzioni.GUID_SISTEMA
            Me.SIDCentroSubSubCosto = ModuloFunzioni.GUID_SISTEMA
            Me.SIDGruppoSupporto = ModuloFunzioni.GUID_SISTEMA
            ' With the contract at GUID_SISTEMA, CaricaContratti selects the organisation's
            ' contract row whose SID is GUID_SISTEMA, if one exists, and lists that contract's
            ' priorities and coverages.
            Me.SIDContratto = ModuloFunzioni.GUID_SISTEMA
            Me.SIDPriorità = ModuloFunzioni.GUID_SISTEMA
            Me.SIDCopertura = ModuloFunzioni.GUID_SISTEMA
        End If
    End Sub

    ''' <summary>
    ''' Reads the service row for the organisation, group and service keys. It copies the row into
    ''' the fields and controls, then reloads every lookup list and the owner. The whole method runs
    ''' with FinestraInCaricamento True, so the control events it triggers do not count as edits.
    ''' </summary>
    Public Sub RefreshServizioEnterprise()
        Dim index As Integer
        Dim MyConn As SqlConnection
        Dim MyCmd As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim RowReturned As Boolean
        Dim ErrMessage As String = ""
        Dim SQLStr As String = ""
        ' Created from the current ConnectionTimeOut field, so CaricaDati must have run first for
        ' the timeout to take effect.
        Dim SP As New SP(Me.ConnectionTimeOut)

        Me.FinestraInCaricamento = True

        ' RowReturned True marks a failure here. The later steps test it and skip their work.
        MyConn = New SqlConnection(SP.StringaConnessione(Me.NomeServer, Me.NomeDataBase))
        Try
            MyConn.Open()
        Catch ex As Exception
            RowReturned = True
            ErrMessage = ex.Message
        End Try

        ' The column order of this SELECT must match the index sequence below. GetString, GetGuid
        ' and GetBoolean throw on NULL, so every column read here must be non-null in the table.
        SQLStr = "Select DescrizioneServizioEnterprise, Note, SIDPostazioneProprietario, AttivaAssistenza, SIDFornitore,"
        SQLStr += " SIDFlag1ServizioEnterprise, NoteFlag1ServizioEnterprise, SIDFlag2ServizioEnterprise, NoteFlag2ServizioEnterprise, SIDFlag3ServizioEnterprise, NoteFlag3ServizioEnterprise,"
        SQLStr += " SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, SIDGruppoSupporto, SIDContratto, SIDPriorità, SIDCopertura"
        SQLStr += " from SEGruppiDiServiziServiziEnterprise"
        SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
        SQLStr += "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
        SQLStr += "   and SIDServizioEnterprise = @SIDServizioEnterprise"

        ' The command is built even when Open failed. In that case it is not executed, because the
        ' If below tests RowReturned, and the failure branch resets the fields instead.
        MyCmd = New SqlCommand(SQLStr, MyConn)
        MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
        MyCmd.Parameters.AddWithValue("@SIDGruppoDiServizi", Me.SIDGruppoDiServizi)
        MyCmd.Parameters.AddWithValue("@SIDServizioEnterprise", Me.SIDServizioEnterprise)
        ' ExecuteReader runs only the SELECT built above. An exception here, for example from an
        ' unreachable table, lands in the same failure branch as a failed Open.
        Try
            MyReader = MyCmd.ExecuteReader
        Catch ex As Exception
            RowReturned = True
            ErrMessage = ex.Message
        End Try
        If RowReturned = False Then
            With MyReader
                If .HasRows Then
                    ' HasRows was True, so this single Read positions the reader on the first row.
                    .Read()
                    index = 0

                    ' Only the first row is read.
                    Me.DescrizioneServizioEnterprise = Trim(.GetString(index))
                    index += 1
                    Me.NoteServizioEnterprise = Trim(.GetString(index))
                    index += 1
                    ' The owner SID is kept in the field only. The owner combo is built from it by
                    ' AggiornaProprietarioOggetto at the very end of this method.
                    Me.SIDPostazioneProprietario = .GetGuid(index)
                    index += 1
                    ' GetBoolean needs a bit column. The value is shown in the checkbox only after
                    ' the supplier, cost-centre and group lists have loaded.
                    Me.AttivaAssistenza = .GetBoolean(index)
                    index += 1
                    Me.SIDFornitore = .GetGuid(index)
                    index += 1

                    Me.SIDFlag1ServizioEnterprise = .GetGuid(index)
                    index += 1
                    Me.NoteFlag1ServizioEnterprise = Trim(.GetString(index))
                    index += 1
                    Me.SIDFlag2ServizioEnterprise = .GetGuid(index)
                    index += 1
                    Me.NoteFlag2ServizioEnterprise = Trim(.GetString(index))
                    index += 1
                    Me.SIDFlag3ServizioEnterprise = .GetGuid(index)
                    index += 1
                    Me.NoteFlag3ServizioEnterprise = Trim(.GetString(index))
                    index += 1
                    ' The three cost-centre levels are copied as stored. They are captured as the
                    ' Iniziale fallback values further down, before the cost-centre lists load.
                    Me.SIDCentroCosto = .GetGuid(index)
                    index += 1
                    Me.SIDCentroSubCosto = .GetGuid(index)
                    index += 1
                    Me.SIDCentroSubSubCosto = .GetGuid(index)
                    index += 1
                    Me.SIDGruppoSupporto = .GetGuid(index)
                    index += 1
                    ' Contract, priority and coverage are copied as stored. CaricaContratti takes
                    ' them as its own Iniziale fallback values when it starts.
                    Me.SIDContratto = .GetGuid(index)
                    index += 1
                    Me.SIDPriorità = .GetGuid(index)
                    index += 1
                    Me.SIDCopertura = .GetGuid(index)
                Else
                    ' A missing row and a failure reset the fields the same way. Lookups go to
                    ' GUID_SISTEMA and assistance is turned off, unlike the new-service defaults
                    ' in CaricaDati, which turn it on.
                    MsgBox(My.Resources.Il_servizio_selezionato_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Me.DescrizioneServizioEnterprise = ""
                    Me.NoteServizioEnterprise = ""
                    Me.SIDFlag1ServizioEnterprise = ModuloFunzioni.GUID_SISTEMA
                    Me.NoteFlag1ServizioEnterprise = ""
                    Me.SIDFlag2ServizioEnterprise = ModuloFunzioni.GUID_SISTEMA
                    Me.NoteFlag2ServizioEnterprise = ""
                    Me.SIDFlag3ServizioEnterprise = ModuloFunzioni.GUID_SISTEMA
                    Me.NoteFlag3ServizioEnterprise = ""
                    Me.SIDPostazioneProprietario = ModuloFunzioni.GUID_SISTEMA
                    Me.SIDFornitore = ModuloFunzioni.GUID_SISTEMA
                    Me.SIDCentroCosto = ModuloFunzioni.GUID_SISTEMA
                    Me.SIDCentroSubCosto = ModuloFunzioni.GUID_SISTEMA
                    Me.SIDCentroSubSubCosto = ModuloFunzioni.GUID_SISTEMA
                    Me.AttivaAssistenza = False
                    Me.SIDGruppoSupporto = ModuloFunzioni.GUID_SISTEMA
                    Me.SIDContratto = ModuloFunzioni.GUID_SISTEMA
                    Me.SIDPriorità = ModuloFunzioni.GUID_SISTEMA
                    Me.SIDCopertura = ModuloFunzioni.GUID_SISTEMA
                End If
                ' The reader is closed before the connection. Every loader called below opens a
                ' connection of its own, so none of them shares this one.
                .Close()
            End With
            MyConn.Close()
        Else
            ' Close is also called when Open never succeeded. SqlConnection.Close does not throw
            ' on a connection that is already closed.
            MyConn.Close()
            ' ErrMessage holds the text of whichever step failed, the Open or the ExecuteReader,
            ' since both catches write it.
            MsgBox(ErrMessage, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Me.DescrizioneServizioEnterprise = ""
            Me.NoteServizioEnterprise = ""
            Me.SIDFlag1ServizioEnterprise = ModuloFunzioni.GUID_SISTEMA
            Me.NoteFlag1ServizioEnterprise = ""
            Me.SIDFlag2ServizioEnterprise = ModuloFunzioni.GUID_SISTEMA
            Me.NoteFlag2ServizioEnterprise = ""
            Me.SIDFlag3ServizioEnterprise = ModuloFunzioni.GUID_SISTEMA
            Me.NoteFlag3ServizioEnterprise = ""
            Me.SIDPostazioneProprietario = ModuloFunzioni.GUID_SISTEMA
            Me.SIDFornitore = ModuloFunzioni.GUID_SISTEMA
            Me.SIDCentroCosto = ModuloFunzioni.GUID_SISTEMA
            Me.SIDCentroSubCosto = ModuloFunzioni.GUID_SISTEMA
            Me.SIDCentroSubSubCosto = ModuloFunzioni.GUID_SISTEMA
            Me.AttivaAssistenza = False
            Me.SIDGruppoSupporto = ModuloFunzioni.GUID_SISTEMA
            Me.SIDContratto = ModuloFunzioni.GUID_SISTEMA
            Me.SIDPriorità = ModuloFunzioni.GUID_SISTEMA
            Me.SIDCopertura = ModuloFunzioni.GUID_SISTEMA
        End If

        ' The text boxes are filled while loading is flagged, so their TextChanged handlers
        ' neither overwrite the fields nor raise the change event.
        Me.TextBoxDescrizioneServizioEnterprise.Text = Me.DescrizioneServizioEnterprise
        Me.TextBoxNoteServizioEnterprise.Text = Me.NoteServizioEnterprise
        Me.TextBoxNoteFlag1ServizioEnterprise.Text = Me.NoteFlag1ServizioEnterprise
        Me.TextBoxNoteFlag2ServizioEnterprise.Text = Me.NoteFlag2ServizioEnterprise
        Me.TextBoxNoteFlag3ServizioEnterprise.Text = Me.NoteFlag3ServizioEnterprise
        ' The flags load first. Their loader reads only the three flag SIDs just copied into the
        ' fields, so it does not depend on the lists loaded after it.
        CaricaFlagServizioEnterprise()

        ' Taken before the cost-centre lists load. These are the values the cost-centre handlers
        ' fall back to.
        Me.SIDCentroCostoIniziale = Me.SIDCentroCosto
        Me.SIDCentroSubCostoIniziale = Me.SIDCentroSubCosto
        Me.SIDCentroSubSubCostoIniziale = Me.SIDCentroSubSubCosto

        ' Each loader below selects its item by comparing row tags with the fields set above. The
        ' values read from the row, or the GUID_SISTEMA resets, therefore decide every selection.
        CaricaFornitori()
        CaricaCentriDiCosto()
        CaricaGruppiSupporto()
        ' The checkbox is set after the lists load but still inside the loading window, so
        ' CheckedChanged is ignored.
        Me.CheckBoxAttivaAssistenza.Checked = Me.AttivaAssistenza
        ' CaricaContratti runs after the checkbox. It takes its own Iniziale SIDs from the
        ' contract, priority and coverage values set above, before it changes any list.
        CaricaContratti()

        ' The owner is shown last, from the SID read above or from the reset value.
        AggiornaProprietarioOggetto(Me.SIDPostazioneProprietario)
        Me.FinestraInCaricamento = False
    End Sub

    ''' <summary>
    ''' The only place that marks the service as modified and raises ValoriDaModificare. It does
    ''' nothing while loading.
    ''' </summary>
    Private Sub ModificaValori()
        ' Every event handler tests the flag before calling here, so this check matters for
        ' callers that do not test it. ButtonSfogliaPostazioneProprietario_Click is one such
        ' caller.
        If Me.FinestraInCaricamento = False Then
            Me.SwValoriModificati = True
            ' Every caller updates its public field before calling here, so a listener that reads
            ' the fields inside this event sees the new value.
            RaiseEvent ValoriDaModificare()
        End If
    End Sub

    ''' <summary>
    ''' Fills the three cost-centre levels. The first level lists every centre of the organisation,
    ''' the second the children of Me.SIDCentroCosto, and the third the children of that pair. A
    ''' level is queried only if the level above succeeded. On the first failure, that level shows
    ''' ACCESSO_NEGATO and is disabled along with the levels above it. If the connection cannot be
    ''' opened, all three combos keep their contents.
    ''' </summary>
    Public Sub CaricaCentriDiCosto()
        Dim MyConn As SqlConnection
        Dim MyCmd As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SQLStr As String = ""
        Dim RowReturned As Boolean
        ' These locals shadow the fields with the same names. The bare names hold the row being
        ' read, while the Me. names hold the selection the combos must show. Dropping a Me. prefix
        ' silently changes which value a comparison or query parameter uses.
        Dim SIDCentroCosto As Guid
        Dim SIDCentroSubCosto As Guid
        Dim SIDCentroSubSubCosto As Guid
        Dim DescrizioneCentroCosto As String = ""
        Dim DescrizioneCentroSubCosto As String = ""
        Dim DescrizioneCentroSubSubCosto As String = ""
        Dim index As Integer
        Dim ErrMessage As String

        Dim SP As New SP(Me.ConnectionTimeOut)

        ' If Open throws, RowReturned stays True and the whole body is skipped. No combo is
        ' cleared in that case.
        MyConn = New SqlConnection(SP.StringaConnessione(Me.NomeServer, Me.NomeDataBase))
        Try
            MyConn.Open()
        Catch ex As Exception
            RowReturned = True
            ErrMessage = ex.Message
        End Try

        If RowReturned = False Then
            index = 0
            Me.ImageComboCentriCosto.Clear()
            ' The first level gets a synthetic "not defined" item at index 0, tagged GUID_SISTEMA.
            ' The query excludes GUID_SISTEMA so that value is not listed twice.
            Dim CentroCostoVuoto As New LanleRix.ImageControls.ImageControlItem
            ' Items take their images by key through IndexOfKey, so the IMMAGINE_ keys used in
            ' this method must exist in ImageListDinamica.
            CentroCostoVuoto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_CENTROCOSTO))
            CentroCostoVuoto.Text = My.Resources.Centro_di_costo_primo_livello_non_definito
            CentroCostoVuoto.Tag = ModuloFunzioni.GUID_SISTEMA
            Me.ImageComboCentriCosto.AddItem(CentroCostoVuoto)
            ' index tracks the position of the next item, so a matching SID can be selected as it
            ' is added.
            If Me.SIDCentroCosto = ModuloFunzioni.GUID_SISTEMA Then
                ' Worked example: if Me.SIDCentroCosto is GUID_SISTEMA, index 0 is selected here.
                ' Otherwise the loop below selects the matching row at its position; for instance,
                ' the third centre in description order sits at index 3, behind the synthetic
                ' item.
                Me.ImageComboCentriCosto.SelectedIndex = index
            End If
            index += 1

            SQLStr = "Select SIDCentroCosto, DescrizioneCentroCosto"
            SQLStr += " from CentriCosto"
            SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStr += "   and SIDCentroCosto <> @SIDSistema"
            SQLStr += " order by DescrizioneCentroCosto"

            ' RowReturned is reset before each query, so the test after it reflects only that
            ' query's outcome.
            RowReturned = False
            MyCmd = New SqlCommand(SQLStr, MyConn)
            MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            MyCmd.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
            Try
                MyReader = MyCmd.ExecuteReader
            Catch ex As Exception
                RowReturned = True
                ErrMessage = ex.Message
            End Try

            If RowReturned = False Then
                With MyReader
                    If .HasRows Then
                        While .Read()
                            SIDCentroCosto = .GetGuid(0)
                            DescrizioneCentroCosto = Trim(.GetString(1))
                            Dim ItemCentroCosto As New LanleRix.ImageControls.ImageControlItem
                            ItemCentroCosto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_CENTROCOSTO))
                            ItemCentroCosto.Text = DescrizioneCentroCosto
                            ItemCentroCosto.Tag = SIDCentroCosto
                            Me.ImageComboCentriCosto.AddItem(ItemCentroCosto)
                            ' The bare name is the row being read and the Me. name is the stored
                            ' selection. If no row matches and the field is not GUID_SISTEMA, this
                            ' combo ends with no selected item.
                            If SIDCentroCosto = Me.SIDCentroCosto Then
                                Me.ImageComboCentriCosto.SelectedIndex = index
                            End If
                            index += 1
                        End While
                    End If
                    ' The reader is closed before the next command runs on the same connection. By
                    ' default SqlClient allows only one open reader per connection.
                    .Close()
                End With

                ' The second level has no synthetic item, so its first row goes to index 0.
                index = 0
                Me.ImageComboCentriSubCosto.Clear()
                SQLStr = "Select SIDCentroSubCosto, DescrizioneCentroSubCosto"
                SQLStr += " from CentriSubCosto"
                SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
                SQLStr += "   and SIDCentroCosto = @SIDCentroCosto"
                SQLStr += "  order by DescrizioneCentroSubCosto"

                RowReturned = False
                MyCmd = New SqlCommand(SQLStr, MyConn)
                MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                ' The query filters on the field, not on the combo. The second level therefore
                ' lists the children of the stored first level, even when no first-level item was
                ' selected above.
                MyCmd.Parameters.AddWithValue("@SIDCentroCosto", Me.SIDCentroCosto)
                Try
                    MyReader = MyCmd.ExecuteReader
                Catch ex As Exception
                    RowReturned = True
                    ErrMessage = ex.Message
                End Try

                If RowReturned = False Then
                    With MyReader
                        If .HasRows Then
                            While .Read()
                                SIDCentroSubCosto = .GetGuid(0)
                                DescrizioneCentroSubCosto = Trim(.GetString(1))
                                Dim ItemCentroSubCosto As New LanleRix.ImageControls.ImageControlItem
                                ItemCentroSubCosto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_CENTROSUBCOSTO))
                                ' The second and third levels have no synthetic item. A stored row
                                ' whose SID is GUID_SISTEMA is shown with the "not defined" text
                                ' instead of its description.
                                If SIDCentroSubCosto = ModuloFunzioni.GUID_SISTEMA Then
                                    ItemCentroSubCosto.Text = My.Resources.Centro_di_costo_secondo_livello_non_definito
                                    ItemCentroSubCosto.Tag = ModuloFunzioni.GUID_SISTEMA
                                Else
                                    ItemCentroSubCosto.Text = DescrizioneCentroSubCosto
                                    ItemCentroSubCosto.Tag = SIDCentroSubCosto
                                End If
                                Me.ImageComboCentriSubCosto.AddItem(ItemCentroSubCosto)
                                ' If no child matches Me.SIDCentroSubCosto, the second combo has
                                ' no selection. For example, with children tagged A and B and a
                                ' stored C, neither item is selected.
                                If SIDCentroSubCosto = Me.SIDCentroSubCosto Then
                                    Me.ImageComboCentriSubCosto.SelectedIndex = index
                                End If
                                index += 1
                            End While
                        End If
                        .Close()
                    End With

                    index = 0
                    Me.ImageComboCentriSubSubCosto.Clear()
                    SQLStr = "Select SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto"
                    SQLStr += " from CentriSubSubCosto"
                    SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
                    SQLStr += "   and SIDCentroCosto = @SIDCentroCosto"
                    SQLStr += "   and SIDCentroSubCosto = @SIDCentroSubCosto"
                    SQLStr += "  order by DescrizioneCentroSubSubCosto"

                    RowReturned = False
                    MyCmd = New SqlCommand(SQLStr, MyConn)
                    MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                    ' Both upper levels come from the fields, so the third level shows the
                    ' children of the stored pair, whatever the two upper combos display.
                    MyCmd.Parameters.AddWithValue("@SIDCentroCosto", Me.SIDCentroCosto)
                    MyCmd.Parameters.AddWithValue("@SIDCentroSubCosto", Me.SIDCentroSubCosto)
                    Try
                        MyReader = MyCmd.ExecuteReader
                    Catch ex As Exception
                        RowReturned = True
                        ErrMessage = ex.Message
                    End Try

                    If RowReturned = False Then
                        With MyReader
                            If .HasRows Then
                                While .Read()
                                    SIDCentroSubSubCosto = .GetGuid(0)
                                    DescrizioneCentroSubSubCosto = Trim(.GetString(1))
                                    Dim ItemCentroSubSubCosto As New LanleRix.ImageControls.ImageControlItem
                                    ItemCentroSubSubCosto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_CENTROSUBSUBCOSTO))
                                    If SIDCentroSubSubCosto = ModuloFunzioni.GUID_SISTEMA Then
                                        ItemCentroSubSubCosto.Text = My.Resources.Centro_di_costo_terzo_livello_non_definito
                                        ItemCentroSubSubCosto.Tag = ModuloFunzioni.GUID_SISTEMA
                                    Else
                                        ItemCentroSubSubCosto.Text = DescrizioneCentroSubSubCosto
                                        ItemCentroSubSubCosto.Tag = SIDCentroSubSubCosto
                                    End If
                                    Me.ImageComboCentriSubSubCosto.AddItem(ItemCentroSubSubCosto)
                                    If SIDCentroSubSubCosto = Me.SIDCentroSubSubCosto Then
                                        Me.ImageComboCentriSubSubCosto.SelectedIndex = index
                                    End If
                                    index += 1
                                End While
                            End If
                            .Close()
                        End With
                    Else
                        Dim ItemCentroSubSubCosto As New LanleRix.ImageControls.ImageControlItem
                        ItemCentroSubSubCosto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO))
                        ItemCentroSubSubCosto.Text = My.Resources.ACCESSO_NEGATO
                        Me.ImageComboCentriSubSubCosto.AddItem(ItemCentroSubSubCosto)
                        Me.ImageComboCentriSubSubCosto.SelectedIndex = 0
                        ' All three combos are disabled, so the user cannot start the cascade
                        ' handlers while these lists hold denied items.
                        Me.ImageComboCentriCosto.Enabled = False
                        Me.ImageComboCentriSubCosto.Enabled = False
                        Me.ImageComboCentriSubSubCosto.Enabled = False
                    End If
                Else
                    ' On a second-level failure the third level is neither queried nor cleared, so
                    ' it keeps whatever it held before this call.
                    Dim ItemCentroSubCosto As New LanleRix.ImageControls.ImageControlItem
                    ItemCentroSubCosto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_CENTROSUBCOSTO_VIETATO))
                    ItemCentroSubCosto.Text = My.Resources.ACCESSO_NEGATO
                    Me.ImageComboCentriSubCosto.AddItem(ItemCentroSubCosto)
                    Me.ImageComboCentriSubCosto.SelectedIndex = 0
                    Me.ImageComboCentriCosto.Enabled = False
                    Me.ImageComboCentriSubCosto.Enabled = False
                End If
            Else
                Dim ItemCentroCosto As New LanleRix.ImageControls.ImageControlItem
                ItemCentroCosto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_CENTROCOSTO_VIETATO))
                ItemCentroCosto.Text = My.Resources.ACCESSO_NEGATO
                Me.ImageComboCentriCosto.AddItem(ItemCentroCosto)
                Me.ImageComboCentriCosto.SelectedIndex = 0
                Me.ImageComboCentriCosto.Enabled = False
            End If
            MyConn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Fills the contract combo and sets the contract type label. It then fills the priorities and
    ''' coverages of Me.SIDContratto and draws the chart for Me.SIDCopertura. The contract tagged
    ''' GUID_SISTEMA is listed first when present, and the others follow by description. If the
    ''' connection cannot be opened, nothing changes.
    ''' </summary>
    Public Sub CaricaContratti()
        Dim MyConn As SqlConnection
        Dim MyCmd As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SQLStr As String = ""
        Dim RowReturned As Boolean
        ' As in the cost-centre loader, the bare names here are locals for the row being read,
        ' while the Me. names are the fields that hold the selection and the values the label
        ' uses.
        Dim SIDContratto As Guid
        Dim TipoContratto As Byte
        Dim DataScadenzaContratto As Date
        Dim NumeroTicketUsati As Integer
        Dim NumeroTicketMax As Integer
        Dim SIDPriorità As Guid
        Dim MinutiResponse As Integer
        Dim MinutiFix As Integer
        Dim SIDCopertura As Guid
        Dim DescrizioneContratto As String = ""
        Dim index As Integer

        Dim SP As New SP(Me.ConnectionTimeOut)

        ' Captured at every call, before any query, from the values that RefreshServizioEnterprise
        ' read or CaricaDati set. The contract handler falls back to these when one of its queries
        ' fails.
        Me.SIDContrattoIniziale = Me.SIDContratto
        Me.SIDPrioritàIniziale = Me.SIDPriorità
        Me.SIDCoperturaIniziale = Me.SIDCopertura

        ' If Open fails, nothing below runs. The combos, labels and chart keep their previous
        ' state, while the Iniziale values above have already been updated.
        MyConn = New SqlConnection(SP.StringaConnessione(Me.NomeServer, Me.NomeDataBase))
        Try
            MyConn.Open()
        Catch ex As Exception
            RowReturned = True
        End Try

        If RowReturned = False Then
            '------- CARICAMENTO TIPI CONTRATTI
            index = 0
            Me.ImageComboContratti.Clear()

            SQLStr = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
            SQLStr += " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
            SQLStr += " from Contratti"
            SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The first query can return only the contract whose SID is GUID_SISTEMA, so that
            ' contract, when present, is added before all the others.
            SQLStr += "   and SIDContratto = @SIDSistema"
            RowReturned = False
            MyCmd = New SqlCommand(SQLStr, MyConn)
            MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            MyCmd.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
            Try
                MyReader = MyCmd.ExecuteReader
            Catch ex As Exception
                RowReturned = True
            End Try
            If RowReturned = False Then
                With MyReader
                    If .HasRows Then
                        ' Only one row is read, even if several rows matched.
                        .Read()
                        SIDContratto = .GetGuid(0)
                        DescrizioneContratto = Trim(.GetString(1))
                        TipoContratto = .GetByte(2)
                        DataScadenzaContratto = .GetDateTime(3)
                        NumeroTicketUsati = .GetInt32(4)
                        NumeroTicketMax = .GetInt32(5)
                        Dim ItemContratto As New LanleRix.ImageControls.ImageControlItem
                        ItemContratto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_CONTRATTO)
                        ItemContratto.Text = DescrizioneContratto
                        ItemContratto.Tag = SIDContratto
                        Me.ImageComboContratti.AddItem(ItemContratto)
                        ' The matching contract keeps its type, expiry and ticket counts in the
                        ' fields that the label code below reads.
                        If SIDContratto = Me.SIDContratto Then
                            Me.ImageComboContratti.SelectedIndex = index
                            Me.TipoContratto = TipoContratto
                            Me.DataScadenzaContratto = DataScadenzaContratto
                            Me.NumeroTicketUsati = NumeroTicketUsati
                            Me.NumeroTicketMax = NumeroTicketMax
                        End If
                    End If
                    .Close()
                End With
            Else
                ' The denied item carries the stored contract SID as its tag, so reading its tag
                ' back does not lose the stored value.
                Dim ItemContratto As New LanleRix.ImageControls.ImageControlItem
                ItemContratto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_CONTRATTO_VIETATO)
                ItemContratto.Text = My.Resources.ACCESSO_NEGATO
                ItemContratto.Tag = Me.SIDContratto
                Me.ImageComboContratti.AddItem(ItemContratto)
                Me.ImageComboContratti.SelectedIndex = 0
                Me.ImageComboContratti.Enabled = False
            End If
            index += 1

            SQLStr = "Select SIDContratto, DescrizioneContratto, TipoContratto,"
            SQLStr += " DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
            SQLStr += " from Contratti"
            SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The second query excludes the GUID_SISTEMA contract already added and sorts the rest
            ' by description.
            SQLStr += "   and SIDContratto <> @SIDSistema"
            SQLStr += " order by DescrizioneContratto"
            RowReturned = False
            MyCmd = New SqlCommand(SQLStr, MyConn)
            MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            MyCmd.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
            Try
                MyReader = MyCmd.ExecuteReader
            Catch ex As Exception
                RowReturned = True
            End Try
            If RowReturned = False Then
                With MyReader
                    If .HasRows Then
                        While .Read()
                            SIDContratto = .GetGuid(0)
                            DescrizioneContratto = Trim(.GetString(1))
                            TipoContratto = .GetByte(2)
                            DataScadenzaContratto = .GetDateTime(3)
                            NumeroTicketUsati = .GetInt32(4)
                            NumeroTicketMax = .GetInt32(5)
                            Dim ItemContratto As New LanleRix.ImageControls.ImageControlItem
                            ItemContratto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_CONTRATTO)
                            ItemContratto.Text = DescrizioneContratto
                            ItemContratto.Tag = SIDContratto
                            Me.ImageComboContratti.AddItem(ItemContratto)
                            ' Every matching row copies its type, expiry and ticket counts into
                            ' the fields. The label code after the loop reads these fields, not
                            ' the locals.
                            If SIDContratto = Me.SIDContratto Then
                                Me.ImageComboContratti.SelectedIndex = index
                                Me.TipoContratto = TipoContratto
                                Me.DataScadenzaContratto = DataScadenzaContratto
                                Me.NumeroTicketUsati = NumeroTicketUsati
                                Me.NumeroTicketMax = NumeroTicketMax
                            End If
                            index += 1
                        End While
                    End If
                    .Close()
                End With
            Else
                Dim ItemContratto As New LanleRix.ImageControls.ImageControlItem
                ItemContratto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_CONTRATTO_VIETATO)
                ItemContratto.Text = My.Resources.ACCESSO_NEGATO
                ItemContratto.Tag = Me.SIDContratto
                Me.ImageComboContratti.AddItem(ItemContratto)
                Me.ImageComboContratti.SelectedIndex = 0
                Me.ImageComboContratti.Enabled = False
            End If
            If Trim(Me.TipoContratto) <> "" Then
                ' Same rules as the contract handler: 0 means no expiry, 1 is checked against
                ' today's date, and 2 is checked against the ticket counts. If the stored contract
                ' matched no row, TipoContratto keeps its earlier value, which is 0 on the first
                ' load.
                If Me.TipoContratto = 0 Then
                    Me.LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                    Me.LabelTipoContratto.ForeColor = Color.Black
                End If
                If Me.TipoContratto = 1 Then
                    If Me.DataScadenzaContratto.Date < DateTime.Today Then
                        ' Format applies FormatoDataLunga to the expiry date. For example, a
                        ' type-1 contract that expired yesterday gets the expired prefix, the
                        ' formatted date and red text.
                        Me.LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(Me.DataScadenzaContratto, Me.FormatoDataLunga)
                        Me.LabelTipoContratto.ForeColor = Color.Red
                    Else
                        Me.LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(Me.DataScadenzaContratto, Me.FormatoDataLunga)
                        Me.LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If
                If Me.TipoContratto = 2 Then
                    If Me.NumeroTicketUsati >= Me.NumeroTicketMax Then
                        Me.LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                        Me.LabelTipoContratto.ForeColor = Color.Red
                    Else
                        Me.LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & Me.NumeroTicketUsati & " " & My.Resources.ticket_su & " " & Me.NumeroTicketMax
                        Me.LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If
            Else
                Me.LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                Me.LabelTipoContratto.ForeColor = Color.Red
            End If

            '------- CARICAMENTO TIPI PRIORITA'
            index = 0
            Me.ImageComboTipiPriorità.Clear()
            SQLStr = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
            SQLStr += " from ContrattiTipiPriorità"
            SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStr += "   and SIDContratto = @SIDContratto"
            ' The default priority is the row whose SID equals the contract's SID. Loading it
            ' first puts it at index 0, ahead of the others sorted by description.
            SQLStr += "   and SIDPriorità = @SIDContratto"
            RowReturned = False
            MyCmd = New SqlCommand(SQLStr, MyConn)
            MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            ' The priority list belongs to Me.SIDContratto, the stored contract, whether or not
            ' that contract was found among the rows above.
            MyCmd.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
            Try
                MyReader = MyCmd.ExecuteReader
            Catch ex As Exception
                RowReturned = True
            End Try
            If RowReturned = False Then
                With MyReader
                    If .HasRows Then
                        .Read()
                        SIDPriorità = .GetGuid(0)
                        DescrizionePriorità = Trim(.GetString(1))
                        MinutiResponse = .GetInt16(2)
                        MinutiFix = .GetInt16(3)
                        Dim ItemPriorità As New LanleRix.ImageControls.ImageControlItem
                        ItemPriorità.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_PRIORITA)
                        ItemPriorità.Text = DescrizionePriorità
                        ItemPriorità.Tag = SIDPriorità
                        Me.ImageComboTipiPriorità.AddItem(ItemPriorità)
                        ' Only the matching priority sets the minutes. If none matches, the labels
                        ' show the values left from before.
                        If SIDPriorità = Me.SIDPriorità Then
                            Me.ImageComboTipiPriorità.SelectedIndex = index
                            Me.MinutiResponse = MinutiResponse
                            Me.MinutiFix = MinutiFix
                        End If
                    End If
                    .Close()
                End With
            Else
                ' A priority failure disables the contract combo too, so the user cannot switch
                ' contracts while the SLA lists show denied items.
                Me.ImageComboContratti.Enabled = False
                Dim ItemPriorità As New LanleRix.ImageControls.ImageControlItem
                ItemPriorità.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_PRIORITA_VIETATA)
                ItemPriorità.Text = My.Resources.ACCESSO_NEGATO
                ItemPriorità.Tag = Me.SIDPriorità
                Me.ImageComboTipiPriorità.AddItem(ItemPriorità)
                Me.ImageComboTipiPriorità.SelectedIndex = 0
                Me.ImageComboTipiPriorità.Enabled = False
            End If
            index += 1

            SQLStr = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
            SQLStr += " from ContrattiTipiPriorità"
            SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStr += "   and SIDContratto = @SIDContratto"
            SQLStr += "   and SIDPriorità <> @SIDContratto"
            SQLStr += " order by DescrizionePriorità"
            RowReturned = False
            MyCmd = New SqlCommand(SQLStr, MyConn)
            MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            MyCmd.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
            Try
                MyReader = MyCmd.ExecuteReader
            Catch ex As Exception
                RowReturned = True
            End Try
            If RowReturned = False Then
                With MyReader
                    If .HasRows Then
                        While .Read()
                            SIDPriorità = .GetGuid(0)
                            DescrizionePriorità = Trim(.GetString(1))
                            MinutiResponse = .GetInt16(2)
                            MinutiFix = .GetInt16(3)
                            Dim ItemPriorità As New LanleRix.ImageControls.ImageControlItem
                            ItemPriorità.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_PRIORITA)
                            ItemPriorità.Text = DescrizionePriorità
                            ItemPriorità.Tag = SIDPriorità
                            Me.ImageComboTipiPriorità.AddItem(ItemPriorità)
                            ' Each matching priority copies its minutes into the fields. The
                            ' labels after the loop show those fields, so a priority absent from
                            ' the list leaves them at their earlier values.
                            If SIDPriorità = Me.SIDPriorità Then
                                Me.ImageComboTipiPriorità.SelectedIndex = index
                                Me.MinutiResponse = MinutiResponse
                                Me.MinutiFix = MinutiFix
                            End If
                            index += 1
                        End While
                    End If
                    .Close()
                End With
            Else
                Me.ImageComboContratti.Enabled = False
                Dim ItemPriorità As New LanleRix.ImageControls.ImageControlItem
                ItemPriorità.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_PRIORITA_VIETATA)
                ItemPriorità.Text = My.Resources.ACCESSO_NEGATO
                ItemPriorità.Tag = Me.SIDPriorità
                Me.ImageComboTipiPriorità.AddItem(ItemPriorità)
                Me.ImageComboTipiPriorità.SelectedIndex = 0
                Me.ImageComboTipiPriorità.Enabled = False
            End If
            ' The Integer minutes are converted implicitly to their decimal text.
            Me.LabelMinutiResponse1.Text = Me.MinutiResponse
            Me.LabelMinutiFix1.Text = Me.MinutiFix

            '------- CARICAMENTO TIPI COPERTURA
            index = 0
            ' Coverages are listed in the same two steps as priorities: the row whose SID equals
            ' the contract's SID first, then the rest by description.
            Me.ImageComboTipiCopertura.Clear()
            SQLStr = "Select SIDCopertura, DescrizioneCopertura"
            SQLStr += " from ContrattiTipiCopertura"
            SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStr += "   and SIDContratto = @SIDContratto"
            ' The default coverage follows the same rule: its SID equals the contract's SID, and
            ' it goes first.
            SQLStr += "   and SIDCopertura = @SIDContratto"
            RowReturned = False
            MyCmd = New SqlCommand(SQLStr, MyConn)
            MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            MyCmd.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
            Try
                MyReader = MyCmd.ExecuteReader
            Catch ex As Exception
                RowReturned = True
            End Try
            If RowReturned = False Then
                With MyReader
                    If .HasRows Then
                        .Read()
                        SIDCopertura = .GetGuid(0)
                        DescrizioneCopertura = Trim(.GetString(1))
                        Dim Itemcopertura As New LanleRix.ImageControls.ImageControlItem
                        Itemcopertura.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_COPERTURA)
                        Itemcopertura.Text = DescrizioneCopertura
                        Itemcopertura.Tag = SIDCopertura
                        Me.ImageComboTipiCopertura.AddItem(Itemcopertura)
                        ' The default coverage is selected only when it equals Me.SIDCopertura.
                        ' The chart below is drawn for Me.SIDCopertura whatever the combo shows.
                        If SIDCopertura = Me.SIDCopertura Then
                            Me.ImageComboTipiCopertura.SelectedIndex = index
                        End If
                    End If
                    .Close()
                End With
            Else
                Me.ImageComboContratti.Enabled = False
                Dim Itemcopertura As New LanleRix.ImageControls.ImageControlItem
                Itemcopertura.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_COPERTURA_VIETATA)
                Itemcopertura.Text = My.Resources.ACCESSO_NEGATO
                Itemcopertura.Tag = Me.SIDCopertura
                Me.ImageComboTipiCopertura.AddItem(Itemcopertura)
                Me.ImageComboTipiCopertura.SelectedIndex = 0
                Me.ImageComboTipiCopertura.Enabled = False
            End If
            index += 1

            SQLStr = "Select SIDCopertura, DescrizioneCopertura"
            SQLStr += " from ContrattiTipiCopertura"
            SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStr += "   and SIDContratto = @SIDContratto"
            SQLStr += "   and SIDCopertura <> @SIDContratto"
            SQLStr += " order by DescrizioneCopertura"
            RowReturned = False
            MyCmd = New SqlCommand(SQLStr, MyConn)
            MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            MyCmd.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
            Try
                MyReader = MyCmd.ExecuteReader
            Catch ex As Exception
                RowReturned = True
            End Try
            If RowReturned = False Then
                With MyReader
                    If .HasRows Then
                        While .Read()
                            SIDCopertura = .GetGuid(0)
                            DescrizioneCopertura = Trim(.GetString(1))
                            Dim Itemcopertura As New LanleRix.ImageControls.ImageControlItem
                            Itemcopertura.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_COPERTURA)
                            Itemcopertura.Text = DescrizioneCopertura
                            Itemcopertura.Tag = SIDCopertura
                            Me.ImageComboTipiCopertura.AddItem(Itemcopertura)
                            If SIDCopertura = Me.SIDCopertura Then
                                Me.ImageComboTipiCopertura.SelectedIndex = index
                            End If
                            index += 1
                        End While
                    End If
                    .Close()
                End With
            Else
                Me.ImageComboContratti.Enabled = False
                Dim Itemcopertura As New LanleRix.ImageControls.ImageControlItem
                Itemcopertura.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_COPERTURA_VIETATA)
                Itemcopertura.Text = My.Resources.ACCESSO_NEGATO
                Itemcopertura.Tag = Me.SIDCopertura
                Me.ImageComboTipiCopertura.AddItem(Itemcopertura)
                Me.ImageComboTipiCopertura.SelectedIndex = 0
                Me.ImageComboTipiCopertura.Enabled = False
            End If

            '------- DISEGNO DEL GRAFICO
            DisegnaGrafico(Me.SIDOrganizzazione, Me.SIDContratto, Me.SIDCopertura)

            MyConn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Fills the support-group combo. A "not defined" item tagged GUID_SISTEMA comes first,
    ''' followed by the organisation's groups in description order. The item matching
    ''' Me.SIDGruppoSupporto is selected. On a failed query, a disabled ACCESSO_NEGATO item is
    ''' shown.
    ''' </summary>
    Public Sub CaricaGruppiSupporto()
        Dim MyConn As SqlConnection
        Dim MyCmd As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SQLStr As String = ""
        Dim RowReturned As Boolean
        Dim SIDGruppoSupporto As Guid
        Dim DescrizioneGruppoSupporto As String = ""
        Dim index As Integer

        Dim SP As New SP(Me.ConnectionTimeOut)

        ' A failed Open skips the body, so the combo keeps whatever it already held and stays
        ' enabled.
        MyConn = New SqlConnection(SP.StringaConnessione(Me.NomeServer, Me.NomeDataBase))
        Try
            MyConn.Open()
        Catch ex As Exception
            RowReturned = True
        End Try

        If RowReturned = False Then
            index = 0
            Me.ImageComboGruppiSupporto.Clear()
            Dim GruppoSupportoVuoto As New LanleRix.ImageControls.ImageControlItem
            GruppoSupportoVuoto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_GRUPPOSUPPORTO))
            GruppoSupportoVuoto.Text = My.Resources.Gruppo_di_supporto_non_definito
            GruppoSupportoVuoto.Tag = ModuloFunzioni.GUID_SISTEMA
            Me.ImageComboGruppiSupporto.AddItem(GruppoSupportoVuoto)
            ' Worked example: with the field at GUID_SISTEMA, the synthetic item at index 0 is
            ' selected. With the SID of the second group in description order, index 2 is selected
            ' inside the loop below.
            If Me.SIDGruppoSupporto = ModuloFunzioni.GUID_SISTEMA Then
                Me.ImageComboGruppiSupporto.SelectedIndex = index
            End If
            index += 1

            SQLStr = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
            SQLStr += " from GruppiSupporto"
            SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
            ' GUID_SISTEMA is left out because the synthetic first item already stands for it.
            ' Listing it as well would give two "not defined" entries.
            SQLStr += "   and SIDGruppoSupporto <> @SIDSistema"
            SQLStr += " order by DescrizioneGruppoSupporto"
            RowReturned = False
            MyCmd = New SqlCommand(SQLStr, MyConn)
            MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            MyCmd.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
            Try
                MyReader = MyCmd.ExecuteReader
            Catch ex As Exception
                RowReturned = True
            End Try

            If RowReturned = False Then
                With MyReader
                    If .HasRows Then
                        While .Read()
                            SIDGruppoSupporto = .GetGuid(0)
                            DescrizioneGruppoSupporto = Trim(.GetString(1))
                            Dim ItemGruppoSupporto As New LanleRix.ImageControls.ImageControlItem
                            ItemGruppoSupporto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_GRUPPOSUPPORTO))
                            ItemGruppoSupporto.Text = DescrizioneGruppoSupporto
                            ItemGruppoSupporto.Tag = SIDGruppoSupporto
                            Me.ImageComboGruppiSupporto.AddItem(ItemGruppoSupporto)
                            ' A group SID not found among the rows leaves the combo with no
                            ' selection, unless the field is GUID_SISTEMA.
                            If SIDGruppoSupporto = Me.SIDGruppoSupporto Then
                                Me.ImageComboGruppiSupporto.SelectedIndex = index
                            End If
                            index += 1
                        End While
                    End If
                    .Close()
                End With
            Else
                ' Unlike the flag loaders, this denied item carries no tag.
                Dim ItemGruppoSupporto As New LanleRix.ImageControls.ImageControlItem
                ItemGruppoSupporto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO))
                ItemGruppoSupporto.Text = My.Resources.ACCESSO_NEGATO
                Me.ImageComboGruppiSupporto.AddItem(ItemGruppoSupporto)
                Me.ImageComboGruppiSupporto.SelectedIndex = 0
                Me.ImageComboGruppiSupporto.Enabled = False
            End If
            MyConn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Fills the supplier combo. A "not defined" item tagged GUID_SISTEMA comes first, followed by
    ''' the organisation's suppliers in description order. The item matching Me.SIDFornitore is
    ''' selected. On a failed query, a disabled ACCESSO_NEGATO item is shown.
    ''' </summary>
    Public Sub CaricaFornitori()
        Dim MyConn As SqlConnection
        Dim MyCmd As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SQLStr As String = ""
        Dim RowReturned As Boolean
        Dim SIDFornitore As Guid
        Dim DescrizioneFornitore As String = ""
        Dim index As Integer

        Dim SP As New SP(Me.ConnectionTimeOut)

        ' As with the other loaders, the combo is cleared only after Open succeeds, so a
        ' connection failure leaves the previous list in place.
        MyConn = New SqlConnection(SP.StringaConnessione(Me.NomeServer, Me.NomeDataBase))
        Try
            MyConn.Open()
        Catch ex As Exception
            RowReturned = True
        End Try

        If RowReturned = False Then
            index = 0
            Me.ImageComboFornitori.Clear()
            Dim FornitoreVuoto As New LanleRix.ImageControls.ImageControlItem
            FornitoreVuoto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_FORNITORE))
            FornitoreVuoto.Text = My.Resources.Fornitore_non_definito
            FornitoreVuoto.Tag = ModuloFunzioni.GUID_SISTEMA
            Me.ImageComboFornitori.AddItem(FornitoreVuoto)
            ' GUID_SISTEMA selects the synthetic supplier now, before any real supplier is added,
            ' so the loop below needs no special case for it.
            If Me.SIDFornitore = ModuloFunzioni.GUID_SISTEMA Then
                Me.ImageComboFornitori.SelectedIndex = index
            End If
            index += 1

            SQLStr = "Select SIDFornitore, DescrizioneFornitore"
            SQLStr += " from Fornitori"
            SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Excluding GUID_SISTEMA means the stored "not defined" supplier can only ever be the
            ' synthetic item at index 0.
            SQLStr += "   and SIDFornitore <> @SIDSistema"
            SQLStr += " order by DescrizioneFornitore"
            RowReturned = False
            MyCmd = New SqlCommand(SQLStr, MyConn)
            MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            MyCmd.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
            Try
                MyReader = MyCmd.ExecuteReader
            Catch ex As Exception
                RowReturned = True
            End Try

            If RowReturned = False Then
                With MyReader
                    If .HasRows Then
                        While .Read()
                            SIDFornitore = .GetGuid(0)
                            DescrizioneFornitore = Trim(.GetString(1))
                            Dim ItemFornitore As New LanleRix.ImageControls.ImageControlItem
                            ItemFornitore.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_FORNITORE))
                            ItemFornitore.Text = DescrizioneFornitore
                            ItemFornitore.Tag = SIDFornitore
                            Me.ImageComboFornitori.AddItem(ItemFornitore)
                            ' The selection is made as each row is added. If no row matches a SID
                            ' other than GUID_SISTEMA, the combo has no selected item.
                            If SIDFornitore = Me.SIDFornitore Then
                                Me.ImageComboFornitori.SelectedIndex = index
                            End If
                            index += 1
                        End While
                    End If
                    .Close()
                End With
            Else
                ' The denied item carries no tag and the combo is disabled, so the supplier
                ' handler cannot read a selection from it.
                Dim ItemFornitore As New LanleRix.ImageControls.ImageControlItem
                ItemFornitore.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_FORNITORE_VIETATO))
                ItemFornitore.Text = My.Resources.ACCESSO_NEGATO
                Me.ImageComboFornitori.AddItem(ItemFornitore)
                Me.ImageComboFornitori.SelectedIndex = 0
                Me.ImageComboFornitori.Enabled = False
            End If
            MyConn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Fills the three flag combos. Each gets a "not defined" item tagged GUID_SISTEMA at index 0,
    ''' and a stored flag found among the rows then replaces that selection.
    ''' </summary>
    Public Sub CaricaFlagServizioEnterprise()
        Dim MyConn As SqlConnection
        Dim MyCmd As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SQLStr As String = ""
        Dim RowReturned As Boolean
        Dim SIDFlag1ServizioEnterprise As Guid
        Dim DescrizioneFlag1ServizioEnterprise As String = ""
        Dim SIDFlag2ServizioEnterprise As Guid
        Dim DescrizioneFlag2ServizioEnterprise As String = ""
        Dim SIDFlag3ServizioEnterprise As Guid
        Dim DescrizioneFlag3ServizioEnterprise As String = ""
        Dim index As Integer

        Dim SP As New SP(Me.ConnectionTimeOut)

        ' This is the only loader that does nothing when the server or database name is empty.
        If Me.ConnectionTimeOut >= 0 And Me.NomeServer <> "" And Me.NomeDataBase <> "" Then
            MyConn = New SqlConnection(SP.StringaConnessione(Me.NomeServer, Me.NomeDataBase))
            Try
                MyConn.Open()
            Catch ex As Exception
                RowReturned = True
            End Try

            If RowReturned = False Then
                index = 0
                ' Each flag combo is rebuilt in the same order: clear, add the synthetic item,
                ' select it, then add the sorted rows. The index counter restarts for each flag.
                Me.ImageComboTipiFlag1ServizioEnterprise.Clear()
                Dim Flag1ServizioEnterpriseVuoto As New LanleRix.ImageControls.ImageControlItem
                Flag1ServizioEnterpriseVuoto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_FLAG)
                Flag1ServizioEnterpriseVuoto.Text = My.Resources.Flag_non_definito
                Flag1ServizioEnterpriseVuoto.Tag = ModuloFunzioni.GUID_SISTEMA
                Me.ImageComboTipiFlag1ServizioEnterprise.AddItem(Flag1ServizioEnterpriseVuoto)
                ' Selecting index 0 first makes "not defined" the fallback when the stored SID
                ' matches no row.
                Me.ImageComboTipiFlag1ServizioEnterprise.SelectedIndex = 0
                index += 1

                SQLStr = "Select SIDFlag1ServizioEnterprise, DescrizioneFlag1ServizioEnterprise"
                SQLStr += " from TipiFlag1ServizioEnterprise"
                SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
                SQLStr += "   and SIDFlag1ServizioEnterprise <> @SIDSistema"
                SQLStr += " order by DescrizioneFlag1ServizioEnterprise"
                RowReturned = False
                MyCmd = New SqlCommand(SQLStr, MyConn)
                MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                MyCmd.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
                Try
                    MyReader = MyCmd.ExecuteReader
                Catch ex As Exception
                    RowReturned = True
                End Try

                If RowReturned = False Then
                    With MyReader
                        If .HasRows Then
                            While .Read()
                                SIDFlag1ServizioEnterprise = .GetGuid(0)
                                DescrizioneFlag1ServizioEnterprise = Trim(.GetString(1))
                                Dim ItemFlag1ServizioEnterprise As New LanleRix.ImageControls.ImageControlItem
                                ItemFlag1ServizioEnterprise.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_FLAG)
                                ItemFlag1ServizioEnterprise.Text = DescrizioneFlag1ServizioEnterprise
                                ItemFlag1ServizioEnterprise.Tag = SIDFlag1ServizioEnterprise
                                Me.ImageComboTipiFlag1ServizioEnterprise.AddItem(ItemFlag1ServizioEnterprise)
                                ' A match moves the selection off the "not defined" item. A stored
                                ' SID missing from the table leaves index 0 selected, while the
                                ' field keeps the stored SID.
                                If SIDFlag1ServizioEnterprise = Me.SIDFlag1ServizioEnterprise Then
                                    Me.ImageComboTipiFlag1ServizioEnterprise.SelectedIndex = index
                                End If
                                index += 1
                            End While
                        End If
                        .Close()
                    End With
                Else
                    Dim ItemFlag1ServizioEnterprise As New LanleRix.ImageControls.ImageControlItem
                    ItemFlag1ServizioEnterprise.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_FLAG_VIETATO)
                    ItemFlag1ServizioEnterprise.Text = My.Resources.ACCESSO_NEGATO
                    ' The denied item keeps the stored SID as its tag, so reading the selection
                    ' back does not lose the value.
                    ItemFlag1ServizioEnterprise.Tag = Me.SIDFlag1ServizioEnterprise
                    Me.ImageComboTipiFlag1ServizioEnterprise.AddItem(ItemFlag1ServizioEnterprise)
                    Me.ImageComboTipiFlag1ServizioEnterprise.SelectedIndex = 0
                End If

                ' The second flag restarts the counter, so its first real row is again at index 1,
                ' behind its own synthetic item.
                index = 0
                Me.ImageComboTipiFlag2ServizioEnterprise.Clear()
                Dim Flag2ServizioEnterpriseVuoto As New LanleRix.ImageControls.ImageControlItem
                Flag2ServizioEnterpriseVuoto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_FLAG)
                Flag2ServizioEnterpriseVuoto.Text = My.Resources.Flag_non_definito
                Flag2ServizioEnterpriseVuoto.Tag = ModuloFunzioni.GUID_SISTEMA
                Me.ImageComboTipiFlag2ServizioEnterprise.AddItem(Flag2ServizioEnterpriseVuoto)
                Me.ImageComboTipiFlag2ServizioEnterprise.SelectedIndex = 0
                index += 1

                SQLStr = "Select SIDFlag2ServizioEnterprise, DescrizioneFlag2ServizioEnterprise"
                SQLStr += " from TipiFlag2ServizioEnterprise"
                SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
                SQLStr += "   and SIDFlag2ServizioEnterprise <> @SIDSistema"
                SQLStr += " order by DescrizioneFlag2ServizioEnterprise"
                RowReturned = False
                MyCmd = New SqlCommand(SQLStr, MyConn)
                MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                MyCmd.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
                Try
                    MyReader = MyCmd.ExecuteReader
                Catch ex As Exception
                    RowReturned = True
                End Try

                If RowReturned = False Then
                    With MyReader
                        If .HasRows Then
                            While .Read()
                                SIDFlag2ServizioEnterprise = .GetGuid(0)
                                DescrizioneFlag2ServizioEnterprise = Trim(.GetString(1))
                                Dim ItemFlag2ServizioEnterprise As New LanleRix.ImageControls.ImageControlItem
                                ItemFlag2ServizioEnterprise.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_FLAG)
                                ItemFlag2ServizioEnterprise.Text = DescrizioneFlag2ServizioEnterprise
                                ItemFlag2ServizioEnterprise.Tag = SIDFlag2ServizioEnterprise
                                Me.ImageComboTipiFlag2ServizioEnterprise.AddItem(ItemFlag2ServizioEnterprise)
                                If SIDFlag2ServizioEnterprise = Me.SIDFlag2ServizioEnterprise Then
                                    Me.ImageComboTipiFlag2ServizioEnterprise.SelectedIndex = index
                                End If
                                index += 1
                            End While
                        End If
                        .Close()
                    End With
                Else
                    Dim ItemFlag2ServizioEnterprise As New LanleRix.ImageControls.ImageControlItem
                    ItemFlag2ServizioEnterprise.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_FLAG_VIETATO)
                    ItemFlag2ServizioEnterprise.Text = My.Resources.ACCESSO_NEGATO
                    ' As for the first flag, the denied item keeps the stored SID as its tag.
                    ItemFlag2ServizioEnterprise.Tag = Me.SIDFlag2ServizioEnterprise
                    Me.ImageComboTipiFlag2ServizioEnterprise.AddItem(ItemFlag2ServizioEnterprise)
                    Me.ImageComboTipiFlag2ServizioEnterprise.SelectedIndex = 0
                End If

                ' The third flag follows the same steps with its own table,
                ' TipiFlag3ServizioEnterprise.
                index = 0
                Me.ImageComboTipiFlag3ServizioEnterprise.Clear()
                Dim Flag3ServizioEnterpriseVuoto As New LanleRix.ImageControls.ImageControlItem
                Flag3ServizioEnterpriseVuoto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_FLAG)
                Flag3ServizioEnterpriseVuoto.Text = My.Resources.Flag_non_definito
                Flag3ServizioEnterpriseVuoto.Tag = ModuloFunzioni.GUID_SISTEMA
                Me.ImageComboTipiFlag3ServizioEnterprise.AddItem(Flag3ServizioEnterpriseVuoto)
                Me.ImageComboTipiFlag3ServizioEnterprise.SelectedIndex = 0
                index += 1

                SQLStr = "Select SIDFlag3ServizioEnterprise, DescrizioneFlag3ServizioEnterprise"
                SQLStr += " from TipiFlag3ServizioEnterprise"
                SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
                SQLStr += "   and SIDFlag3ServizioEnterprise <> @SIDSistema"
                SQLStr += " order by DescrizioneFlag3ServizioEnterprise"
                RowReturned = False
                MyCmd = New SqlCommand(SQLStr, MyConn)
                MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                MyCmd.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
                Try
                    MyReader = MyCmd.ExecuteReader
                Catch ex As Exception
                    RowReturned = True
                End Try

                If RowReturned = False Then
                    With MyReader
                        If .HasRows Then
                            While .Read()
                                SIDFlag3ServizioEnterprise = .GetGuid(0)
                                DescrizioneFlag3ServizioEnterprise = Trim(.GetString(1))
                                Dim ItemFlag3ServizioEnterprise As New LanleRix.ImageControls.ImageControlItem
                                ItemFlag3ServizioEnterprise.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_FLAG)
                                ItemFlag3ServizioEnterprise.Text = DescrizioneFlag3ServizioEnterprise
                                ItemFlag3ServizioEnterprise.Tag = SIDFlag3ServizioEnterprise
                                Me.ImageComboTipiFlag3ServizioEnterprise.AddItem(ItemFlag3ServizioEnterprise)
                                If SIDFlag3ServizioEnterprise = Me.SIDFlag3ServizioEnterprise Then
                                    Me.ImageComboTipiFlag3ServizioEnterprise.SelectedIndex = index
                                End If
                                index += 1
                            End While
                        End If
                        .Close()
                    End With
                Else
                    Dim ItemFlag3ServizioEnterprise As New LanleRix.ImageControls.ImageControlItem
                    ItemFlag3ServizioEnterprise.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_FLAG_VIETATO)
                    ItemFlag3ServizioEnterprise.Text = My.Resources.ACCESSO_NEGATO
                    ItemFlag3ServizioEnterprise.Tag = Me.SIDFlag3ServizioEnterprise
                    Me.ImageComboTipiFlag3ServizioEnterprise.AddItem(ItemFlag3ServizioEnterprise)
                    Me.ImageComboTipiFlag3ServizioEnterprise.SelectedIndex = 0
                End If
                ' The connection closes after all three flags, including when some flag queries
                ' failed, because those failures are caught without leaving this block.
                MyConn.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The field keeps the trimmed text, while the box keeps what was typed.
    ''' </summary>
    Private Sub TextBoxDescrizioneServizioEnterprise_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDescrizioneServizioEnterprise.TextChanged
        If Me.FinestraInCaricamento = False Then
            Me.DescrizioneServizioEnterprise = Trim(Me.TextBoxDescrizioneServizioEnterprise.Text)
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' The notes field keeps the trimmed text, and the box keeps exactly what was typed.
    ''' </summary>
    Private Sub TextBoxNoteServizioEnterprise_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteServizioEnterprise.TextChanged
        If Me.FinestraInCaricamento = False Then
            Me.NoteServizioEnterprise = Trim(Me.TextBoxNoteServizioEnterprise.Text)
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Every item the flag loaders add carries a Guid tag, including the denied one.
    ''' </summary>
    Private Sub ImageComboTipiFlag1ServizioEnterprise_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiFlag1ServizioEnterprise.SelectedIndexChanged
        If Me.FinestraInCaricamento = False Then
            Me.SIDFlag1ServizioEnterprise = DirectCast(Me.ImageComboTipiFlag1ServizioEnterprise.SelectedItem.Tag, Guid)
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' The note of flag 1 is stored trimmed, and it is independent of which flag item is selected.
    ''' </summary>
    Private Sub TextBoxNoteFlag1ServizioEnterprise_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteFlag1ServizioEnterprise.TextChanged
        If Me.FinestraInCaricamento = False Then
            Me.NoteFlag1ServizioEnterprise = Trim(Me.TextBoxNoteFlag1ServizioEnterprise.Text)
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Same as flag 1: every item the flag loader adds to this combo carries a Guid tag, so the
    ''' cast holds.
    ''' </summary>
    Private Sub ImageComboTipiFlag2ServizioEnterprise_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiFlag2ServizioEnterprise.SelectedIndexChanged
        If Me.FinestraInCaricamento = False Then
            Me.SIDFlag2ServizioEnterprise = DirectCast(Me.ImageComboTipiFlag2ServizioEnterprise.SelectedItem.Tag, Guid)
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxNoteFlag2ServizioEnterprise_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteFlag2ServizioEnterprise.TextChanged
        If Me.FinestraInCaricamento = False Then
            Me.NoteFlag2ServizioEnterprise = Trim(Me.TextBoxNoteFlag2ServizioEnterprise.Text)
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Handles the third flag combo, whatever the handler's name says, through its Handles clause.
    ''' </summary>
    Private Sub ImageComboTipiFlag3Postazione_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiFlag3ServizioEnterprise.SelectedIndexChanged
        If Me.FinestraInCaricamento = False Then
            Me.SIDFlag3ServizioEnterprise = DirectCast(Me.ImageComboTipiFlag3ServizioEnterprise.SelectedItem.Tag, Guid)
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Bound by its Handles clause to the third flag's note box, and it stores the trimmed text in
    ''' NoteFlag3ServizioEnterprise.
    ''' </summary>
    Private Sub TextBoxNoteFlag3Postazione_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteFlag3ServizioEnterprise.TextChanged
        If Me.FinestraInCaricamento = False Then
            Me.NoteFlag3ServizioEnterprise = Trim(Me.TextBoxNoteFlag3ServizioEnterprise.Text)
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' The synthetic first item gives GUID_SISTEMA, and a real supplier gives its own SID.
    ''' </summary>
    Private Sub ImageComboFornitore_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboFornitori.SelectedIndexChanged
        If Me.FinestraInCaricamento = False Then
            Me.SIDFornitore = DirectCast(Me.ImageComboFornitori.SelectedItem.Tag, Guid)
            ModificaValori()
        End If
    End Sub

    Private Sub ImageComboCentriCosto_Load(sender As Object, e As EventArgs) Handles ImageComboCentriCosto.Load

    End Sub

    ''' <summary>
    ''' Runs when the user picks a first-level cost centre. It reloads the second level for that
    ''' centre, empties the third level and raises the change event. A second level with no rows is
    ''' disabled, and both lower SIDs become GUID_NULLO rather than GUID_SISTEMA. A failed query
    ''' restores the SIDs captured by RefreshServizioEnterprise and locks the first two levels.
    ''' </summary>
    Private Sub ImageComboCentriCosto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboCentriCosto.SelectedIndexChanged
        Dim MyConn As SqlConnection
        Dim MyCmd As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SQLStr As String = ""
        Dim RowReturned As Boolean
        Dim DescrizioneCentroSubCosto As String = ""
        Dim SIDCentroSubCosto As Guid
        Dim ErrMessage As String
        Dim index As Integer

        Dim SP As New SP(Me.ConnectionTimeOut)

        ' While FinestraInCaricamento is True this handler does nothing. Selections made by the
        ' loaders are therefore not taken as user edits and do not trigger further queries.
        If Me.FinestraInCaricamento = False Then
            ' The field is updated from the combo before the query, so the second-level query
            ' below uses the user's new choice.
            Me.SIDCentroCosto = DirectCast(Me.ImageComboCentriCosto.SelectedItem.Tag, Guid)

            ' Both lower levels are emptied and re-enabled before the query, so no stale children
            ' of the previous centre remain when the new list loads.
            Me.ImageComboCentriSubCosto.Clear()
            Me.ImageComboCentriSubSubCosto.Clear()
            Me.ImageComboCentriSubCosto.Enabled = True
            Me.ImageComboCentriSubSubCosto.Enabled = True

            MyConn = New SqlConnection(SP.StringaConnessione(Me.NomeServer, Me.NomeDataBase))
            Try
                MyConn.Open()
            Catch ex As Exception
                RowReturned = True
                ErrMessage = ex.Message
            End Try

            If RowReturned = False Then
                SQLStr = "Select SIDCentroSubCosto, DescrizioneCentroSubCosto"
                SQLStr += " from CentriSubCosto"
                SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
                SQLStr += "   and SIDCentroCosto = @SIDCentroCosto"
                SQLStr += " order by DescrizioneCentroSubCosto"
                MyCmd = New SqlCommand(SQLStr, MyConn)
                MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                ' The query uses the field just read from the combo. When the synthetic item was
                ' picked, that is GUID_SISTEMA, and the rows listed are those stored under
                ' GUID_SISTEMA.
                MyCmd.Parameters.AddWithValue("@SIDCentroCosto", Me.SIDCentroCosto)

                Try
                    MyReader = MyCmd.ExecuteReader
                Catch ex As Exception
                    RowReturned = True
                    ErrMessage = ex.Message
                End Try
                If RowReturned = False Then
                    With MyReader
                        If .HasRows Then
                            While .Read()
                                SIDCentroSubCosto = .GetGuid(0)
                                DescrizioneCentroSubCosto = Trim(.GetString(1))

                                Dim ItemCentroSubCosto As New LanleRix.ImageControls.ImageControlItem
                                ItemCentroSubCosto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_CENTROSUBCOSTO))
                                If SIDCentroSubCosto = ModuloFunzioni.GUID_SISTEMA Then
                                    ItemCentroSubCosto.Text = My.Resources.Centro_di_costo_secondo_livello_non_definito
                                    ItemCentroSubCosto.Tag = ModuloFunzioni.GUID_SISTEMA
                                Else
                                    ItemCentroSubCosto.Text = DescrizioneCentroSubCosto
                                    ItemCentroSubCosto.Tag = SIDCentroSubCosto
                                End If
                                Me.ImageComboCentriSubCosto.AddItem(ItemCentroSubCosto)
                                ' Every added row re-selects index 0. After the loop the first row
                                ' in description order is therefore selected, and its SID becomes
                                ' the new second level.
                                Me.ImageComboCentriSubCosto.SelectedIndex = 0
                            End While
                            ' Worked example: with children Alfa and Beta, Alfa sorts first, is
                            ' left at index 0 and its tag becomes SIDCentroSubCosto. This line
                            ' runs only when at least one row was read.
                            Me.SIDCentroSubCosto = DirectCast(Me.ImageComboCentriSubCosto.SelectedItem.Tag, Guid)
                        Else
                            Me.ImageComboCentriSubCosto.Enabled = False
                            Me.ImageComboCentriSubSubCosto.Enabled = False
                            Me.SIDCentroSubCosto = ModuloFunzioni.GUID_NULLO
                            Me.SIDCentroSubSubCosto = ModuloFunzioni.GUID_NULLO
                        End If
                        .Close()
                    End With
                Else
                    ' The Iniziale values come from the last RefreshServizioEnterprise. A failure
                    ' here therefore falls back to the stored service, not to the previous
                    ' on-screen choice.
                    Me.SIDCentroCosto = Me.SIDCentroCostoIniziale
                    Me.SIDCentroSubCosto = Me.SIDCentroSubCostoIniziale
                    Me.SIDCentroSubSubCosto = Me.SIDCentroSubSubCostoIniziale

                    ' The flag is raised while the first level is re-selected, so this handler and
                    ' the others skip their work for the restored item. Tag is typed Object, so
                    ' both sides are compared through ToString.
                    Me.FinestraInCaricamento = True
                    For index = 0 To ImageComboCentriCosto.Items.Count - 1
                        ' This handler declares no local named SIDCentroCosto, so the bare name
                        ' here is the field just restored. The loop does not stop at the first
                        ' match; with unique tags it selects at most one item.
                        If Me.ImageComboCentriCosto.Items(index).Tag.ToString = SIDCentroCosto.ToString Then
                            Me.ImageComboCentriCosto.SelectedIndex = index
                        End If
                    Next
                    Me.FinestraInCaricamento = False

                    Dim ItemCentroSubCosto As New LanleRix.ImageControls.ImageControlItem
                    ItemCentroSubCosto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_CENTROSUBCOSTO_VIETATO))
                    ItemCentroSubCosto.Text = My.Resources.ACCESSO_NEGATO
                    ' The denied second-level item carries the restored SID, so a later read of
                    ' its tag gives the stored value.
                    ItemCentroSubCosto.Tag = Me.SIDCentroSubCosto
                    Me.ImageComboCentriSubCosto.AddItem(ItemCentroSubCosto)
                    Me.ImageComboCentriSubCosto.SelectedIndex = 0
                    Me.ImageComboCentriCosto.Enabled = False
                    Me.ImageComboCentriSubCosto.Enabled = False
                End If
                ' Closed only on the path where Open succeeded; a failed Open skips the whole
                ' query block.
                MyConn.Close()
            End If
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Runs when the user picks a second-level cost centre. It reloads the third level for the pair
    ''' of upper levels and raises the change event. A third level with no rows is disabled, and its
    ''' SID becomes GUID_NULLO. A failure restores the initial SIDs and replaces the lower two
    ''' levels with ACCESSO_NEGATO items, with all three combos disabled.
    ''' </summary>
    Private Sub ImageComboCentriSubCosto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboCentriSubCosto.SelectedIndexChanged
        Dim MyCmd As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SQLStr As String = ""
        Dim RowReturned As Boolean
        Dim DescrizioneCentroSubSubCosto As String = ""
        Dim SIDCentroSubSubCosto As Guid
        Dim index As Integer

        Dim SP As New SP(Me.ConnectionTimeOut)

        If Me.FinestraInCaricamento = False Then
            ' Both upper levels are read back from their combos, so the third-level query matches
            ' what is on screen.
            Me.SIDCentroCosto = DirectCast(Me.ImageComboCentriCosto.SelectedItem.Tag, Guid)
            Me.SIDCentroSubCosto = DirectCast(Me.ImageComboCentriSubCosto.SelectedItem.Tag, Guid)

            Me.ImageComboCentriSubSubCosto.Clear()
            Me.ImageComboCentriSubSubCosto.Enabled = True

            ' The connection is opened only after both SIDs have been read from the combos, so a
            ' failed Open leaves them holding the new on-screen choice.
            Dim MyConnection As New SqlConnection(SP.StringaConnessione(Me.NomeServer, Me.NomeDataBase))
            Try
                MyConnection.Open()
            Catch ex As Exception
                RowReturned = True
            End Try

            If RowReturned = False Then
                SQLStr = "Select SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto"
                SQLStr += " from CentriSubSubCosto"
                SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
                SQLStr += "   and SIDCentroCosto = @SIDCentroCosto"
                SQLStr += "   and SIDCentroSubCosto = @SIDCentroSubCosto"
                SQLStr += " order by DescrizioneCentroSubSubCosto"
                MyCmd = New SqlCommand(SQLStr, MyConnection)
                MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                MyCmd.Parameters.AddWithValue("@SIDCentroCosto", Me.SIDCentroCosto)
                ' Both upper levels go into the query, since a third-level centre belongs to a
                ' pair of upper levels.
                MyCmd.Parameters.AddWithValue("@SIDCentroSubCosto", Me.SIDCentroSubCosto)
                Try
                    MyReader = MyCmd.ExecuteReader
                Catch ex As Exception
                    RowReturned = True
                End Try
                If RowReturned = False Then
                    With MyReader
                        If .HasRows Then
                            While .Read()
                                SIDCentroSubSubCosto = .GetGuid(0)
                                DescrizioneCentroSubSubCosto = Trim(.GetString(1))

                                Dim ItemCentroSubSubCosto As New LanleRix.ImageControls.ImageControlItem
                                ItemCentroSubSubCosto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_CENTROSUBSUBCOSTO))
                                If SIDCentroSubSubCosto = ModuloFunzioni.GUID_SISTEMA Then
                                    ItemCentroSubSubCosto.Text = My.Resources.Centro_di_costo_terzo_livello_non_definito
                                    ItemCentroSubSubCosto.Tag = ModuloFunzioni.GUID_SISTEMA
                                Else
                                    ItemCentroSubSubCosto.Text = DescrizioneCentroSubSubCosto
                                    ItemCentroSubSubCosto.Tag = SIDCentroSubSubCosto
                                End If
                                Me.ImageComboCentriSubSubCosto.AddItem(ItemCentroSubSubCosto)
                                ' As with the second level, the first row in description order
                                ' ends up selected and becomes the third-level SID.
                                Me.ImageComboCentriSubSubCosto.SelectedIndex = 0
                            End While
                            ' Worked example: with third-level rows Gamma and Delta, Delta sorts
                            ' first and its tag becomes SIDCentroSubSubCosto.
                            Me.SIDCentroSubSubCosto = DirectCast(Me.ImageComboCentriSubSubCosto.SelectedItem.Tag, Guid)
                        Else
                            Me.ImageComboCentriSubSubCosto.Enabled = False
                            Me.SIDCentroSubSubCosto = ModuloFunzioni.GUID_NULLO
                        End If
                        .Close()
                    End With
                Else
                    Me.SIDCentroCosto = Me.SIDCentroCostoIniziale
                    Me.SIDCentroSubCosto = Me.SIDCentroSubCostoIniziale
                    Me.SIDCentroSubSubCosto = Me.SIDCentroSubSubCostoIniziale

                    Me.FinestraInCaricamento = True
                    For index = 0 To ImageComboCentriCosto.Items.Count - 1
                        ' The bare name is the field restored just above, since this handler
                        ' declares only a third-level local.
                        If Me.ImageComboCentriCosto.Items(index).Tag.ToString = SIDCentroCosto.ToString Then
                            Me.ImageComboCentriCosto.SelectedIndex = index
                        End If
                    Next

                    ' The second level is rebuilt with a single denied item tagged with the
                    ' restored SID, replacing the list the user was choosing from.
                    Me.ImageComboCentriSubCosto.Clear()
                    Dim ItemCentroSubCosto As New LanleRix.ImageControls.ImageControlItem
                    ItemCentroSubCosto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_CENTROSUBCOSTO_VIETATO))
                    ItemCentroSubCosto.Text = My.Resources.ACCESSO_NEGATO
                    ItemCentroSubCosto.Tag = Me.SIDCentroSubCosto
                    Me.ImageComboCentriSubCosto.AddItem(ItemCentroSubCosto)
                    Me.ImageComboCentriSubCosto.SelectedIndex = 0

                    Dim ItemCentroSubSubCosto As New LanleRix.ImageControls.ImageControlItem
                    ItemCentroSubSubCosto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.ImageListDinamica.Images.IndexOfKey(Me.Icone.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO))
                    ItemCentroSubSubCosto.Text = My.Resources.ACCESSO_NEGATO
                    ItemCentroSubSubCosto.Tag = Me.SIDCentroSubSubCosto
                    Me.ImageComboCentriSubSubCosto.AddItem(ItemCentroSubSubCosto)
                    Me.ImageComboCentriSubSubCosto.SelectedIndex = 0
                    Me.ImageComboCentriCosto.Enabled = False
                    Me.ImageComboCentriSubCosto.Enabled = False
                    Me.ImageComboCentriSubSubCosto.Enabled = False
                End If
                MyConnection.Close()
            End If
            ModificaValori()
        End If
    End Sub

    Private Sub ImageComboCentriSubSubCosto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboCentriSubSubCosto.SelectedIndexChanged
        If Me.FinestraInCaricamento = False Then
            ' The third level has no dependent list, so picking it only copies the tag and reports
            ' the edit.
            Me.SIDCentroSubSubCosto = DirectCast(Me.ImageComboCentriSubSubCosto.SelectedItem.Tag, Guid)
            ModificaValori()
        End If
    End Sub

    Private Sub CheckBoxAttivaAssistenza_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAttivaAssistenza.CheckedChanged
        If Me.FinestraInCaricamento = False Then
            ' The field follows the checkbox state directly, so toggling twice returns to the
            ' first value but still counts as an edit.
            Me.AttivaAssistenza = Me.CheckBoxAttivaAssistenza.Checked
            ModificaValori()
        End If
    End Sub

    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboGruppiSupporto.SelectedIndexChanged
        If Me.FinestraInCaricamento = False Then
            ' The synthetic first item gives GUID_SISTEMA, and a group row gives its own SID.
            Me.SIDGruppoSupporto = DirectCast(Me.ImageComboGruppiSupporto.SelectedItem.Tag, Guid)
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Runs when the user picks a contract. It refreshes the contract type label, reloads the
    ''' priorities and coverages of that contract, selects the first of each and raises the change
    ''' event. The chart is redrawn only through the default coverage row. Each failure restores the
    ''' Iniziale contract, priority and coverage SIDs, shows ACCESSO_NEGATO items and disables the
    ''' SLA combos.
    ''' </summary>
    Private Sub ImageComboContratti_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboContratti.SelectedIndexChanged
        Dim MyConn As SqlConnection
        Dim MyCmd As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SQLStr As String = ""
        Dim RowReturned As Boolean
        Dim SIDPriorità As Guid
        Dim SIDCopertura As Guid
        Dim ErrMessage As String
        Dim index As Integer

        Dim SP As New SP(Me.ConnectionTimeOut)

        If Me.FinestraInCaricamento = False Then
            ' The new contract is taken from the combo first. Every query below then uses it,
            ' until a failure restores SIDContrattoIniziale.
            Me.SIDContratto = DirectCast(Me.ImageComboContratti.SelectedItem.Tag, Guid)
            ' Both SLA lists are emptied and re-enabled up front. On success they are refilled
            ' below, with the default row first.
            Me.ImageComboTipiPriorità.Clear()
            Me.ImageComboTipiCopertura.Clear()
            Me.ImageComboTipiPriorità.Enabled = True
            Me.ImageComboTipiCopertura.Enabled = True

            MyConn = New SqlConnection(SP.StringaConnessione(Me.NomeServer, Me.NomeDataBase))
            Try
                MyConn.Open()
            Catch ex As Exception
                RowReturned = True
                ErrMessage = ex.Message
            End Try

            If RowReturned = False Then
                ' Only the type fields are read. The description is already on the combo item the
                ' user picked.
                SQLStr = "Select TipoContratto, DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                SQLStr += " from Contratti"
                SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
                SQLStr += "   and SIDContratto = @SIDContratto"
                MyCmd = New SqlCommand(SQLStr, MyConn)
                MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                MyCmd.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)

                Try
                    MyReader = MyCmd.ExecuteReader
                Catch ex As Exception
                    RowReturned = True
                    ErrMessage = ex.Message
                End Try
                If RowReturned = False Then
                    With MyReader
                        ' If the contract row is missing, the label keeps the text of the
                        ' previously shown contract.
                        If .HasRows Then
                            .Read()
                            ' Type, expiry and counts are written to the fields, so
                            ' CaricaContratti and this handler share the same values for the
                            ' label.
                            Me.TipoContratto = .GetByte(0)
                            Me.DataScadenzaContratto = .GetDateTime(1)
                            Me.NumeroTicketUsati = .GetInt32(2)
                            Me.NumeroTicketMax = .GetInt32(3)

                            ' The type byte decides the label. Type 0 shows the no-expiry text.
                            ' Type 1 compares the expiry date with today, so a contract expiring
                            ' today still counts as active. Type 2 compares tickets used with the
                            ' maximum: 10 used of 10 is shown in red as exhausted, while 9 of 10
                            ' shows both counts in black. Any other value leaves the label
                            ' unchanged.
                            If Me.TipoContratto = 0 Then
                                Me.LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                                Me.LabelTipoContratto.ForeColor = Color.Black
                            End If
                            If Me.TipoContratto = 1 Then
                                If Me.DataScadenzaContratto.Date < DateTime.Today Then
                                    Me.LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(Me.DataScadenzaContratto, Me.FormatoDataLunga)
                                    Me.LabelTipoContratto.ForeColor = Color.Red
                                Else
                                    Me.LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(Me.DataScadenzaContratto, Me.FormatoDataLunga)
                                    Me.LabelTipoContratto.ForeColor = Color.Black
                                End If
                            End If
                            If Me.TipoContratto = 2 Then
                                If Me.NumeroTicketUsati >= Me.NumeroTicketMax Then
                                    Me.LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                                    Me.LabelTipoContratto.ForeColor = Color.Red
                                Else
                                    Me.LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & Me.NumeroTicketUsati & " " & My.Resources.ticket_su & " " & Me.NumeroTicketMax
                                    Me.LabelTipoContratto.ForeColor = Color.Black
                                End If
                            End If
                        End If
                        .Close()
                    End With
                Else
                    Me.SIDContratto = Me.SIDContrattoIniziale
                    Me.SIDPriorità = Me.SIDPrioritàIniziale
                    Me.SIDCopertura = Me.SIDCoperturaIniziale

                    Me.LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                    Me.LabelTipoContratto.ForeColor = Color.Red

                    Dim ItemContratto As New LanleRix.ImageControls.ImageControlItem
                    ItemContratto.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_CONTRATTO_VIETATO)
                    ItemContratto.Text = My.Resources.ACCESSO_NEGATO
                    ItemContratto.Tag = Me.SIDContratto
                    ' The flag is raised while the contract combo is rebuilt and re-selected, so
                    ' setting SelectedIndex does not re-enter this handler.
                    Me.FinestraInCaricamento = True
                    Me.ImageComboContratti.Clear()
                    Me.ImageComboContratti.AddItem(ItemContratto)
                    Me.ImageComboContratti.SelectedIndex = 0
                    Me.FinestraInCaricamento = False
                    Me.ImageComboContratti.Enabled = False

                    Me.ImageComboTipiPriorità.Clear()
                    Dim ItemPriorità As New LanleRix.ImageControls.ImageControlItem
                    ItemPriorità.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_PRIORITA_VIETATA)
                    ItemPriorità.Text = My.Resources.ACCESSO_NEGATO
                    ItemPriorità.Tag = Me.SIDPriorità
                    Me.ImageComboTipiPriorità.AddItem(ItemPriorità)
                    Me.ImageComboTipiPriorità.SelectedIndex = 0
                    Me.ImageComboTipiPriorità.Enabled = False

                    Me.ImageComboTipiCopertura.Clear()
                    Dim Itemcopertura As New LanleRix.ImageControls.ImageControlItem
                    Itemcopertura.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_COPERTURA_VIETATA)
                    Itemcopertura.Text = My.Resources.ACCESSO_NEGATO
                    Itemcopertura.Tag = Me.SIDCopertura
                    Me.ImageComboTipiCopertura.AddItem(Itemcopertura)
                    Me.ImageComboTipiCopertura.SelectedIndex = 0
                    Me.ImageComboTipiCopertura.Enabled = False
                End If

                ' RowReturned carries over between steps. After a failure, the later blocks that
                ' test it are skipped.
                If RowReturned = False Then
                    SQLStr = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                    SQLStr += " from ContrattiTipiPriorità"
                    SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
                    SQLStr += "   and SIDContratto = @SIDContratto"
                    ' The default priority of a contract is the row whose SIDPriorità equals the
                    ' contract's own SID. It is added first, and its response minutes and
                    ' MinutiFix become the shown values. The next query then adds the other
                    ' priorities sorted by description.
                    SQLStr += "   and SIDPriorità = @SIDContratto"
                    MyCmd = New SqlCommand(SQLStr, MyConn)
                    MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                    MyCmd.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)

                    Try
                        MyReader = MyCmd.ExecuteReader
                    Catch ex As Exception
                        RowReturned = True
                        ErrMessage = ex.Message
                    End Try
                    If RowReturned = False Then
                        With MyReader
                            If .HasRows Then
                                .Read()
                                ' Written straight to the fields: the default priority becomes the
                                ' stored selection, and its minutes become the shown values.
                                Me.SIDPriorità = .GetGuid(0)
                                Me.DescrizionePriorità = Trim(.GetString(1))
                                Me.MinutiResponse = .GetInt16(2)
                                Me.MinutiFix = .GetInt16(3)

                                Dim ItemPriorità As New LanleRix.ImageControls.ImageControlItem
                                ItemPriorità.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_PRIORITA)
                                ItemPriorità.Text = Me.DescrizionePriorità
                                ItemPriorità.Tag = Me.SIDPriorità
                                ' The item is only added here. Index 0 is selected at the end of
                                ' the handler.
                                Me.ImageComboTipiPriorità.AddItem(ItemPriorità)

                            End If
                            .Close()
                        End With
                    Else
                        Me.SIDContratto = Me.SIDContrattoIniziale
                        Me.SIDPriorità = Me.SIDPrioritàIniziale
                        Me.SIDCopertura = Me.SIDCoperturaIniziale

                        Me.FinestraInCaricamento = True
                        For index = 0 To ImageComboContratti.Items.Count - 1
                            ' This handler declares locals for priority and coverage but not for
                            ' contract, so the bare SIDContratto here is the field just restored.
                            ' The contract combo still holds the full list at this point.
                            If Me.ImageComboContratti.Items(index).Tag.ToString = SIDContratto.ToString Then
                                Me.ImageComboContratti.SelectedIndex = index
                            End If
                        Next
                        Me.FinestraInCaricamento = False
                        Me.ImageComboTipiPriorità.Clear()
                        Dim ItemPriorità As New LanleRix.ImageControls.ImageControlItem
                        ItemPriorità.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_PRIORITA_VIETATA)
                        ItemPriorità.Text = My.Resources.ACCESSO_NEGATO
                        ItemPriorità.Tag = Me.SIDPriorità
                        Me.ImageComboTipiPriorità.AddItem(ItemPriorità)
                        Me.ImageComboTipiPriorità.Enabled = False
                        ' The minutes are zeroed in the fields, and the denied items are tagged
                        ' with the restored priority and coverage SIDs.
                        Me.MinutiResponse = 0
                        Me.MinutiFix = 0

                        Me.ImageComboTipiCopertura.Clear()
                        Dim Itemcopertura As New LanleRix.ImageControls.ImageControlItem
                        Itemcopertura.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_COPERTURA_VIETATA)
                        Itemcopertura.Text = My.Resources.ACCESSO_NEGATO
                        Itemcopertura.Tag = Me.SIDCopertura
                        Me.ImageComboTipiCopertura.AddItem(Itemcopertura)
                        Me.ImageComboTipiCopertura.Enabled = False
                        Me.ImageComboContratti.Enabled = False
                    End If

                    SQLStr = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                    SQLStr += " from ContrattiTipiPriorità"
                    SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
                    SQLStr += "   and SIDContratto = @SIDContratto"
                    SQLStr += "   and SIDPriorità <> @SIDContratto"
                    SQLStr += " order by DescrizionePriorità"

                    MyCmd = New SqlCommand(SQLStr, MyConn)
                    MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                    MyCmd.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)

                    Try
                        MyReader = MyCmd.ExecuteReader
                    Catch ex As Exception
                        RowReturned = True
                        ErrMessage = ex.Message
                    End Try
                    If RowReturned = False Then
                        With MyReader
                            If .HasRows Then
                                While .Read()
                                    ' Only the default row sets MinutiResponse and MinutiFix.
                                    ' These rows just fill the list.
                                    SIDPriorità = .GetGuid(0)
                                    Me.DescrizionePriorità = Trim(.GetString(1))
                                    Dim ItemPriorità As New LanleRix.ImageControls.ImageControlItem
                                    ItemPriorità.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_PRIORITA)
                                    ItemPriorità.Text = Me.DescrizionePriorità
                                    ' These rows are tagged with the local SID, so the field keeps
                                    ' the default priority written earlier.
                                    ItemPriorità.Tag = SIDPriorità
                                    Me.ImageComboTipiPriorità.AddItem(ItemPriorità)
                                End While
                            End If
                            .Close()
                        End With
                    Else
                        Me.SIDContratto = Me.SIDContrattoIniziale
                        Me.SIDPriorità = Me.SIDPrioritàIniziale
                        Me.SIDCopertura = Me.SIDCoperturaIniziale

                        Me.FinestraInCaricamento = True
                        For index = 0 To ImageComboContratti.Items.Count - 1
                            If Me.ImageComboContratti.Items(index).Tag.ToString = SIDContratto.ToString Then
                                Me.ImageComboContratti.SelectedIndex = index
                            End If
                        Next
                        Me.FinestraInCaricamento = False
                        Me.ImageComboTipiPriorità.Clear()
                        Dim ItemPriorità As New LanleRix.ImageControls.ImageControlItem
                        ItemPriorità.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_PRIORITA_VIETATA)
                        ItemPriorità.Text = My.Resources.ACCESSO_NEGATO
                        ItemPriorità.Tag = Me.SIDPriorità
                        Me.ImageComboTipiPriorità.AddItem(ItemPriorità)
                        Me.ImageComboTipiPriorità.Enabled = False
                        Me.MinutiResponse = 0
                        Me.MinutiFix = 0

                        Me.ImageComboTipiCopertura.Clear()
                        Dim Itemcopertura As New LanleRix.ImageControls.ImageControlItem
                        Itemcopertura.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_COPERTURA_VIETATA)
                        Itemcopertura.Text = My.Resources.ACCESSO_NEGATO
                        Itemcopertura.Tag = Me.SIDCopertura
                        Me.ImageComboTipiCopertura.AddItem(Itemcopertura)
                        Me.ImageComboTipiCopertura.Enabled = False
                        Me.ImageComboContratti.Enabled = False
                    End If
                End If

                ' Reached only if every query so far has succeeded. The minute labels take the
                ' default priority's values, or the earlier ones when the contract has no default
                ' row.
                If RowReturned = False Then
                    Me.LabelMinutiResponse1.Text = Me.MinutiResponse
                    Me.LabelMinutiFix1.Text = Me.MinutiFix

                    SQLStr = "Select SIDCopertura, DescrizioneCopertura"
                    SQLStr += " from ContrattiTipiCopertura"
                    SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
                    SQLStr += "   and SIDContratto = @SIDContratto"
                    ' As with priorities, the default coverage is the row whose SIDCopertura
                    ' equals the contract's SID, and it goes to index 0.
                    SQLStr += "   and SIDCopertura = @SIDContratto"
                    MyCmd = New SqlCommand(SQLStr, MyConn)
                    MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                    MyCmd.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)

                    Try
                        MyReader = MyCmd.ExecuteReader
                    Catch ex As Exception
                        RowReturned = True
                        ErrMessage = ex.Message
                    End Try
                    If RowReturned = False Then
                        With MyReader
                            If .HasRows Then
                                .Read()
                                ' The default coverage becomes the stored coverage straight away.
                                ' The chart is then drawn for it below.
                                Me.SIDCopertura = .GetGuid(0)
                                Me.DescrizioneCopertura = Trim(.GetString(1))
                                Dim Itemcopertura As New LanleRix.ImageControls.ImageControlItem
                                Itemcopertura.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_COPERTURA)
                                Itemcopertura.Text = Me.DescrizioneCopertura
                                Itemcopertura.Tag = Me.SIDCopertura
                                Me.ImageComboTipiCopertura.AddItem(Itemcopertura)
                                ' The chart is redrawn only when a default coverage row exists.
                                ' Otherwise the drawing of the previous contract stays.
                                DisegnaGrafico(Me.SIDOrganizzazione, Me.SIDContratto, Me.SIDCopertura)
                            End If
                            .Close()
                        End With
                    Else
                        Me.SIDContratto = Me.SIDContrattoIniziale
                        Me.SIDPriorità = Me.SIDPrioritàIniziale
                        Me.SIDCopertura = Me.SIDCoperturaIniziale

                        Me.FinestraInCaricamento = True
                        For index = 0 To ImageComboContratti.Items.Count - 1
                            If Me.ImageComboContratti.Items(index).Tag.ToString = SIDContratto.ToString Then
                                Me.ImageComboContratti.SelectedIndex = index
                            End If
                        Next
                        Me.FinestraInCaricamento = False
                        Me.ImageComboTipiPriorità.Clear()
                        Dim ItemPriorità As New LanleRix.ImageControls.ImageControlItem
                        ItemPriorità.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_PRIORITA_VIETATA)
                        ItemPriorità.Text = My.Resources.ACCESSO_NEGATO
                        ItemPriorità.Tag = Me.SIDPriorità
                        Me.ImageComboTipiPriorità.AddItem(ItemPriorità)
                        Me.ImageComboTipiPriorità.Enabled = False
                        Me.MinutiResponse = 0
                        Me.MinutiFix = 0

                        Me.ImageComboTipiCopertura.Clear()
                        Dim Itemcopertura As New LanleRix.ImageControls.ImageControlItem
                        Itemcopertura.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_COPERTURA_VIETATA)
                        Itemcopertura.Text = My.Resources.ACCESSO_NEGATO
                        Itemcopertura.Tag = Me.SIDCopertura
                        Me.ImageComboTipiCopertura.AddItem(Itemcopertura)
                        Me.ImageComboTipiCopertura.Enabled = False
                        Me.ImageComboContratti.Enabled = False
                    End If


                    SQLStr = "Select SIDCopertura, DescrizioneCopertura"
                    SQLStr += " from ContrattiTipiCopertura"
                    SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
                    SQLStr += "   and SIDContratto = @SIDContratto"
                    SQLStr += "   and SIDCopertura <> @SIDContratto"
                    SQLStr += " order by DescrizioneCopertura"

                    MyCmd = New SqlCommand(SQLStr, MyConn)
                    MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                    MyCmd.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)

                    Try
                        MyReader = MyCmd.ExecuteReader
                    Catch ex As Exception
                        RowReturned = True
                        ErrMessage = ex.Message
                    End Try
                    If RowReturned = False Then
                        With MyReader
                            If .HasRows Then
                                While .Read()
                                    ' Only the local takes these SIDs, so Me.SIDCopertura stays on
                                    ' the default coverage, if one was found.
                                    SIDCopertura = .GetGuid(0)
                                    Me.DescrizioneCopertura = Trim(.GetString(1))
                                    Dim Itemcopertura As New LanleRix.ImageControls.ImageControlItem
                                    Itemcopertura.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_COPERTURA)
                                    Itemcopertura.Text = Me.DescrizioneCopertura
                                    Itemcopertura.Tag = SIDCopertura
                                    Me.ImageComboTipiCopertura.AddItem(Itemcopertura)
                                End While
                            End If
                            .Close()
                        End With
                    Else
                        Me.SIDContratto = Me.SIDContrattoIniziale
                        Me.SIDPriorità = Me.SIDPrioritàIniziale
                        Me.SIDCopertura = Me.SIDCoperturaIniziale

                        Me.FinestraInCaricamento = True
                        For index = 0 To ImageComboContratti.Items.Count - 1
                            If Me.ImageComboContratti.Items(index).Tag.ToString = SIDContratto.ToString Then
                                Me.ImageComboContratti.SelectedIndex = index
                            End If
                        Next
                        Me.FinestraInCaricamento = False
                        Me.ImageComboTipiPriorità.Clear()
                        Dim ItemPriorità As New LanleRix.ImageControls.ImageControlItem
                        ItemPriorità.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_PRIORITA_VIETATA)
                        ItemPriorità.Text = My.Resources.ACCESSO_NEGATO
                        ItemPriorità.Tag = Me.SIDPriorità
                        Me.ImageComboTipiPriorità.AddItem(ItemPriorità)
                        Me.ImageComboTipiPriorità.Enabled = False
                        Me.MinutiResponse = 0
                        Me.MinutiFix = 0

                        Me.ImageComboTipiCopertura.Clear()
                        Dim Itemcopertura As New LanleRix.ImageControls.ImageControlItem
                        Itemcopertura.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_COPERTURA_VIETATA)
                        Itemcopertura.Text = My.Resources.ACCESSO_NEGATO
                        Itemcopertura.Tag = Me.SIDCopertura
                        Me.ImageComboTipiCopertura.AddItem(Itemcopertura)
                        Me.ImageComboTipiCopertura.Enabled = False
                        Me.ImageComboContratti.Enabled = False
                    End If
                End If
                MyConn.Close()
            End If
            ' Index 0 is the default row when one exists; otherwise it is the first row in
            ' description order.
            Me.ImageComboTipiPriorità.SelectedIndex = 0
            Me.ImageComboTipiCopertura.SelectedIndex = 0
            ' Raised after the SLA lists have been refilled, so a listener sees the new contract
            ' in SIDContratto.
            ModificaValori()
        End If
    End Sub

    Private Sub ImageComboTipiPriorità_Load(sender As Object, e As EventArgs) Handles ImageComboTipiPriorità.Load

    End Sub

    ''' <summary>
    ''' Runs when the user picks a priority. It reads the response minutes and MinutiFix for the
    ''' selected contract and priority, sets both to 0 when that pair has no row, and raises the
    ''' change event.
    ''' </summary>
    Private Sub ImageComboTipiPriorità_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiPriorità.SelectedIndexChanged
        Dim MyConn As SqlConnection
        Dim MyCmd As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SQLStr As String = ""
        Dim RowReturned As Boolean
        Dim ItemPriorità As LanleRix.ImageControls.ImageControlItem

        Dim SP As New SP(Me.ConnectionTimeOut)

        If Me.FinestraInCaricamento = False Then
            ' The contract is read back from its combo, so the minutes belong to the contract on
            ' screen.
            Me.SIDContratto = DirectCast(Me.ImageComboContratti.SelectedItem.Tag, Guid)
            ' Both SIDs come from the combos, so the minutes looked up belong to the pair on
            ' screen.
            Me.SIDPriorità = DirectCast(Me.ImageComboTipiPriorità.SelectedItem.Tag, Guid)

            MyConn = New SqlConnection(SP.StringaConnessione(Me.NomeServer, Me.NomeDataBase))
            Try
                MyConn.Open()
            Catch ex As Exception
                RowReturned = True
            End Try

            If RowReturned = False Then

                SQLStr = "Select MinutiResponse, MinutiFix"
                SQLStr += " from ContrattiTipiPriorità"
                SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
                SQLStr += "   and SIDContratto = @SIDContratto"
                ' The parameter name has no accent. It only has to match the name passed to
                ' AddWithValue, not the column name.
                SQLStr += "   and SIDPriorità = @SIDPriorita"
                MyCmd = New SqlCommand(SQLStr, MyConn)
                MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                MyCmd.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
                MyCmd.Parameters.AddWithValue("@SIDPriorita", Me.SIDPriorità)

                Try
                    MyReader = MyCmd.ExecuteReader
                Catch ex As Exception
                    RowReturned = True
                End Try
                If RowReturned = False Then
                    With MyReader
                        If .HasRows Then
                            .Read()
                            ' Only the minutes are read; the description is already on the picked
                            ' item.
                            Me.MinutiResponse = .GetInt16(0)
                            Me.MinutiFix = .GetInt16(1)
                        Else
                            ' A pair with no row shows 0 and 0 in both minute labels, rather than
                            ' keeping the values of the previous priority.
                            Me.MinutiResponse = 0
                            Me.MinutiFix = 0
                        End If
                        .Close()
                    End With
                Else
                    ' On failure, an item tagged GUID_NULLO and captioned with its text form is
                    ' appended, and the combo is disabled.
                    ItemPriorità = New LanleRix.ImageControls.ImageControlItem
                    ItemPriorità.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_PRIORITA_VIETATA)
                    Me.SIDPriorità = ModuloFunzioni.GUID_NULLO
                    ItemPriorità.Text = Me.SIDPriorità.ToString
                    ItemPriorità.Tag = Me.SIDPriorità
                    Me.ImageComboTipiPriorità.AddItem(ItemPriorità)
                    Me.ImageComboTipiPriorità.Enabled = False
                    Me.MinutiResponse = 0
                    Me.MinutiFix = 0
                End If
                ' The labels are updated on both the row and the failure branch, but only when
                ' Open succeeded.
                Me.LabelMinutiResponse1.Text = Me.MinutiResponse
                Me.LabelMinutiFix1.Text = Me.MinutiFix
                MyConn.Close()

            End If
            ModificaValori()
        End If
    End Sub

    Private Sub ImageComboTipiCopertura_Load(sender As Object, e As EventArgs) Handles ImageComboTipiCopertura.Load

    End Sub

    ''' <summary>
    ''' Picking a coverage redraws the chart for the current contract before the change event is
    ''' raised.
    ''' </summary>
    Private Sub ImageComboTipiCopertura_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiCopertura.SelectedIndexChanged
        If Me.FinestraInCaricamento = False Then
            ' The chart uses Me.SIDContratto, which the contract and priority handlers keep in
            ' step with the contract combo.
            Me.SIDCopertura = DirectCast(Me.ImageComboTipiCopertura.SelectedItem.Tag, Guid)
            DisegnaGrafico(Me.SIDOrganizzazione, Me.SIDContratto, Me.SIDCopertura)
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Draws the weekly coverage chart for one coverage of one contract. Each period row becomes
    ''' one bar: its column is the weekday and its vertical span is the time of day. If the
    ''' connection cannot be opened, the current image stays as it is. If the query fails, the
    ''' forbidden-calendar template is shown and the coverage combo is disabled.
    ''' </summary>
    Private Sub DisegnaGrafico(Organizzazione As Guid, Contratto As Guid, Copertura As Guid)

        Dim MyConn As SqlConnection
        Dim MyCmd As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SQLStr As String = ""
        Dim RowReturned As Boolean
        Dim GiornoDellaSettimana As Byte
        Dim OraInizio As Date
        Dim OraFine As Date
        ' The row and column coordinates are whole numbers. Fattore is the number of pixel rows
        ' per minute.
        Dim PuntoIniziale As Long
        Dim PuntoFinale As Long
        Dim Fattore As Double
        Dim Inizio As Single
        Dim Fine As Single
        Dim xStart As Integer
        Dim xEnd As Integer
        Dim yStartUltimo As Integer
        Dim yEndUltimo As Integer

        Dim SP As New SP(Me.ConnectionTimeOut)

        MyConn = New SqlConnection(SP.StringaConnessione(Me.NomeServer, Me.NomeDataBase))
        Try
            MyConn.Open()
        Catch ex As Exception
            RowReturned = True
        End Try

        If RowReturned = False Then

            ' Pixel geometry of the calendar bitmap. Time of day runs from row 15 (start of the
            ' day) to row 83 (end of the day). The day columns start at x 43.
            PuntoIniziale = 15
            PuntoFinale = 83
            xStart = 43
            ' These starting values are replaced for every period row before they are used.
            yEndUltimo = 22
            yStartUltimo = 11

            ' Fattore turns minutes into pixel rows. A whole day spans 83 − 15 = 68 rows, so a
            ' period starting at the middle of the day lands on row 15 + 34 = 49. The / operator
            ' always yields a Double in VB, so the Long operands do not truncate the fraction.
            Fattore = (PuntoFinale - PuntoIniziale) / (MINUTI_IN_UN_GIORNO)

            SQLStr = "Select GiornoDellaSettimana, OraInizio, OraFine"
            ' The table name is built by concatenation, so the query reads
            ' ContrattiTipiCoperturaPeriodi. Sorting by day and then start time draws the bars
            ' left to right and top to bottom. Overlapping periods simply paint over each other.
            SQLStr += " from ContrattiTipiCopertura" & "Periodi"
            SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStr += "   and SIDContratto = @SIDContratto"
            SQLStr += "   and SIDCopertura = @SIDCopertura"
            SQLStr += " order by GiornoDellaSettimana, OraInizio"
            MyCmd = New SqlCommand(SQLStr, MyConn)
            ' The keys come from the parameters, not the fields, so each caller chooses the
            ' contract and coverage to draw.
            MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            MyCmd.Parameters.AddWithValue("@SIDContratto", Contratto)
            MyCmd.Parameters.AddWithValue("@SIDCopertura", Copertura)

            Try
                MyReader = MyCmd.ExecuteReader
            Catch ex As Exception
                RowReturned = True
            End Try
            If RowReturned = False Then
                ' Every redraw starts from a new clone of the hidden blank calendar. Bars from the
                ' previously drawn coverage therefore do not remain. Drawing straight onto the
                ' hidden template would make them pile up across redraws.
                Dim ImmaginePrecedente As Image = Me.PictureBoxGrafico.Image
                Me.PictureBoxGrafico.Image = PictureBoxGraficoNascosto.Image.Clone()
                ' The replaced image is disposed only after the new clone is in place, so the
                ' picture box never points at a disposed image.
                If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()
                With MyReader
                    If .HasRows Then
                        While .Read()
                            ' GetByte needs a tinyint column for the weekday, and GetDateTime
                            ' needs datetime-typed start and end columns.
                            GiornoDellaSettimana = .GetByte(0)
                            OraInizio = .GetDateTime(1)
                            OraFine = .GetDateTime(2)

                            ' Only the hour and minute of the stored values count, and the date
                            ' part is ignored. For example, 08:30 gives 8 × MINUTI_IN_UN_ORA + 30
                            ' minutes.
                            Dim MinutiInizio As Single = (CInt(OraInizio.Hour) * MINUTI_IN_UN_ORA) + CInt(OraInizio.Minute)
                            Fine = (CInt(OraFine.Hour) * MINUTI_IN_UN_ORA) + CInt(OraFine.Minute)
                            ' An end of exactly 00:00 that differs from the start is taken as the
                            ' end of the day, so the bar runs down to row 83 instead of ending at
                            ' row 15. The comparison uses the full DateTime values, so an end of
                            ' 00:00 on the same date as an 18:00 start also becomes the end of the
                            ' day; only an end equal to the start stays at minute 0.
                            If OraFine <> OraInizio And Fine = 0 Then
                                Fine = MINUTI_IN_UN_GIORNO
                            End If

                            ' Worked example: Fattore is 68 / MINUTI_IN_UN_GIORNO, so a start at a
                            ' quarter of the day maps to row 15 + 17 = 32, and an end at three
                            ' quarters maps to 15 + 51 = 66.
                            Inizio = (MinutiInizio * Fattore) + PuntoIniziale
                            Fine = (Fine * Fattore) + PuntoIniziale

                            ' Day columns are 22 pixels apart, and each bar covers 12 pixel
                            ' columns including its border. Day 1 spans x 43 to 54, and day 3
                            ' spans x 87 to 98. A day value of 0 would put the bar at x 21, left
                            ' of the first column, so the layout counts days from 1.
                            xStart = 43 + ((GiornoDellaSettimana - 1) * 22)
                            ' Assigning the Single row values to Integer rounds them to the
                            ' nearest whole pixel, with halves going to the even number.
                            yStartUltimo = (Inizio)
                            xEnd = 43 + ((GiornoDellaSettimana - 1) * 22) + (11)
                            yEndUltimo = (Fine)
                            ' Draws a magenta fill with a black border on the clone now shown. A
                            ' period whose start equals its end still paints a one-row line,
                            ' because DisegnaRettangolo handles equal y values.
                            DisegnaRettangolo(PictureBoxGrafico.Image, xStart, yStartUltimo, xEnd, yEndUltimo, Color.Magenta, Color.Black)
                        End While
                    End If
                    .Close()
                End With
            Else
                Me.ImageComboTipiCopertura.Enabled = False
                Me.PictureBoxGrafico.Image = PictureBoxGraficoNascostoVietato.Image.Clone()
            End If
            ' Closed only when Open succeeded; after a failed Open the current image is left
            ' unchanged.
            MyConn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Paints a filled rectangle pixel by pixel: a one-pixel border in ColoreEsterno and the inside
    ''' in ColoreInterno. Both corners are included, and they may be given in either order. Every
    ''' point must lie inside the bitmap, because Bitmap.SetPixel throws for points outside it and
    ''' also throws on bitmaps with an indexed pixel format.
    ''' </summary>
    Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap, x1 As Long, y1 As Long, x2 As Long, y2 As Long, ByRef ColoreInterno As Color, ByRef ColoreEsterno As Color)
        Dim xIndex As Long
        Dim yIndex As Long

        ' The four branches differ only in loop direction, which lets x1/x2 and y1/y2 arrive
        ' swapped. When y1 equals y2, or x1 equals x2, a single line is drawn entirely in the
        ' border colour.
        If y1 < y2 Then
            ' Worked example: for corners (43, 32) and (54, 66), rows 32 and 66 and columns 43 and
            ' 54 get the border colour. The 10 × 33 inside, columns 44 to 53 and rows 33 to 65,
            ' gets the fill colour.
            For yIndex = y1 To y2
                If x1 < x2 Then
                    For xIndex = x1 To x2
                        ' The column test comes first, so the corner pixels, which are on both a
                        ' border column and a border row, take the border colour.
                        If xIndex = x1 Or xIndex = x2 Then
                            SupportoGrafico.SetPixel(xIndex, yIndex, ColoreEsterno)
                        ElseIf yIndex = y1 Or yIndex = y2 Then
                            SupportoGrafico.SetPixel(xIndex, yIndex, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(xIndex, yIndex, ColoreInterno)
                        End If
                    Next
                Else
                    For xIndex = x2 To x1
                        If xIndex = x1 Or xIndex = x2 Then
                            SupportoGrafico.SetPixel(xIndex, yIndex, ColoreEsterno)
                        ElseIf yIndex = y1 Or yIndex = y2 Then
                            SupportoGrafico.SetPixel(xIndex, yIndex, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(xIndex, yIndex, ColoreInterno)
                        End If
                    Next
                End If
            Next
        Else
            ' This branch also covers y1 = y2. The loop then runs once, and every pixel of that
            ' row is on a border row, so the whole line gets the border colour.
            For yIndex = y2 To y1
                If x1 < x2 Then
                    For xIndex = x1 To x2
                        If xIndex = x1 Or xIndex = x2 Then
                            SupportoGrafico.SetPixel(xIndex, yIndex, ColoreEsterno)
                        ElseIf yIndex = y1 Or yIndex = y2 Then
                            SupportoGrafico.SetPixel(xIndex, yIndex, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(xIndex, yIndex, ColoreInterno)
                        End If
                    Next
                Else
                    For xIndex = x2 To x1
                        If xIndex = x1 Or xIndex = x2 Then
                            SupportoGrafico.SetPixel(xIndex, yIndex, ColoreEsterno)
                        ElseIf yIndex = y1 Or yIndex = y2 Then
                            SupportoGrafico.SetPixel(xIndex, yIndex, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(xIndex, yIndex, ColoreInterno)
                        End If
                    Next
                End If
            Next
        End If

    End Sub

    Private Sub ImageComboGruppiSupporto_Load(sender As Object, e As EventArgs) Handles ImageComboGruppiSupporto.Load

    End Sub

    ''' <summary>
    ''' Opens the location search and adopts the chosen location as owner. A GUID_NULLO result
    ''' leaves the owner unchanged and raises no change event.
    ''' </summary>
    Private Sub ButtonSfogliaPostazioneProprietario_Click(sender As Object, e As EventArgs) Handles ButtonSfogliaPostazioneProprietario.Click
        Dim Finestra As New FormRicercaPostazione
        Dim SIDPostazionePadre As Guid

        SIDPostazionePadre = Finestra.ShowDialogConDati(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.SIDOrganizzazione)
        If SIDPostazionePadre <> ModuloFunzioni.GUID_NULLO Then
            Me.SIDPostazioneProprietario = SIDPostazionePadre
            ' The owner combo is rebuilt from the database for the new SID before the change event
            ' is raised.
            AggiornaProprietarioOggetto(Me.SIDPostazioneProprietario)
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the owner combo with the single location for the given SID, choosing the icon by
    ''' whether the location is a container. GUID_NULLO, GUID_POSTAZIONE_CARICO and
    ''' GUID_POSTAZIONE_SCARICO_250 are never shown; the combo stays empty with no selection. A SID
    ''' with no row also leaves it empty. On a failed query, both the combo and the browse button
    ''' are disabled.
    ''' </summary>
    Private Sub AggiornaProprietarioOggetto(SIDPostazionePadre As Guid)
        Dim MyConn As SqlConnection
        Dim MyCmd As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim SQLStr As String = ""
        Dim RowReturned As Boolean = False
        Dim Contenitore As TipoPostazioneLegacy
        Dim DescrizionePostazione As String = ""
        Dim ItemPostazione As LanleRix.ImageControls.ImageControlItem


        Dim SP As New SP(Me.ConnectionTimeOut)

        MyConn = New SqlConnection(SP.StringaConnessione(Me.NomeServer, Me.NomeDataBase))
        Try
            MyConn.Open()
        Catch ex As Exception
            RowReturned = True
        End Try

        If RowReturned = False Then
            ' The combo is cleared only after a successful Open, so if Open fails the previous
            ' owner item stays on screen.
            Me.ImageComboProprietario.Clear()
            SQLStr = "Select Contenitore, DescrizionePostazione"
            SQLStr += " from Postazioni"
            SQLStr += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStr += "   and SIDPostazione = @SIDPostazione"

            MyCmd = New SqlCommand(SQLStr, MyConn)
            MyCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            ' The location is looked up in Postazioni for the organisation, so a SID belonging to
            ' another organisation finds no row and leaves the combo empty.
            MyCmd.Parameters.AddWithValue("@SIDPostazione", SIDPostazionePadre)

            Try
                MyReader = MyCmd.ExecuteReader
            Catch ex As Exception
                RowReturned = True
            End Try
            If RowReturned = False Then
                With MyReader
                    If .HasRows Then
                        ' If several rows matched, each would add an item and index 0, the first
                        ' one added, would stay selected.
                        While .Read()
                            ' The Contenitore bit is read as False for a plain location and True
                            ' for a container.
                            If .GetBoolean(0) = False Then
                                Contenitore = TipoPostazioneLegacy.POSTAZIONE
                            Else
                                Contenitore = TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                            End If
                            DescrizionePostazione = Trim(.GetString(1))

                            ItemPostazione = New LanleRix.ImageControls.ImageControlItem
                            If SIDPostazionePadre <> ModuloFunzioni.GUID_NULLO And SIDPostazionePadre <> ModuloFunzioni.GUID_POSTAZIONE_CARICO And SIDPostazionePadre <> ModuloFunzioni.GUID_POSTAZIONE_SCARICO_250 Then
                                Select Case Contenitore
                                    Case TipoPostazioneLegacy.POSTAZIONE
                                        ItemPostazione.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_POSTAZIONE)
                                    Case TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                                        ItemPostazione.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_POSTAZIONE_CONTENITORE)
                                End Select
                                ItemPostazione.Text = DescrizionePostazione
                                Me.ImageComboProprietario.AddItem(ItemPostazione)
                                Me.ImageComboProprietario.SelectedIndex = 0
                            Else
                                ' For the three excluded SIDs nothing is added, so the combo stays
                                ' empty and its selection is cleared.
                                Me.ImageComboProprietario.SelectedIndex = -1
                            End If
                        End While
                    End If
                    .Close()
                End With
            Else
                ' The denied item has no tag, and both the combo and the browse button are
                ' disabled, so the owner cannot be changed while its lookup is failing.
                ItemPostazione = New LanleRix.ImageControls.ImageControlItem
                ItemPostazione.Image = Me.Icone.ImageListDinamica.Images(Me.Icone.IMMAGINE_POSTAZIONE_VIETATA)
                ItemPostazione.Text = My.Resources.ACCESSO_NEGATO
                Me.ImageComboProprietario.AddItem(ItemPostazione)
                Me.ImageComboProprietario.SelectedIndex = 0
                Me.ImageComboProprietario.Enabled = False
                Me.ButtonSfogliaPostazioneProprietario.Enabled = False
            End If

            MyConn.Close()

        End If
    End Sub

    Private Sub ImageComboFornitore_Load(sender As Object, e As EventArgs) Handles ImageComboFornitori.Load

    End Sub

    Private Sub ImageComboProprietario_Load(sender As Object, e As EventArgs) Handles ImageComboProprietario.Load

    End Sub

    Private Sub ImageComboTipiFlag1ServizioEnterprise_Load(sender As Object, e As EventArgs) Handles ImageComboTipiFlag1ServizioEnterprise.Load

    End Sub

    Private Sub ImageComboContratti_Load(sender As Object, e As EventArgs) Handles ImageComboContratti.Load

    End Sub
End Class
