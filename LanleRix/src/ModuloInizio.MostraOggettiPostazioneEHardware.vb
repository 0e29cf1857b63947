' Opens a single record (a workstation, hardware item, enterprise service, supplier or contract)
' as a child window inside the main MDI form, with one routine per numbered variant, each paired
' with the form class carrying the same number. The 301, 302, 250, 300 and 302 hardware routines
' build a complete SQL select and a matching count query. The 350 and 351 routines pass only the
' from clause, the joins and the where clause, leaving the column list to the form. Every routine
' follows the same order: build the SQL text, create the form, attach it to
' FinestraMDIMain_global, call ShowNoDialogConDati, and only when that returns True pump messages,
' start the table load and focus the window. All of them read the shared connection timeout from
' ChiaviRegistro_public.
Partial Module ModuloInizio

    ''' <summary>
    ''' Shows the Postazioni row that matches both the organisation and the workstation identifier
    ''' in a new FormElencoPostazioniEreditato301. Asset1 and the progress bar are handed unchanged
    ''' to the form's ShowNoDialogConDati.
    ''' </summary>
    Public Sub MostraOggettoPostazione301(ByVal NomeServer As String,
     ByVal NomeDatabase As String,
     ByVal VersioneDatabase As System.Version,
     ByVal SIDOrganizzazione As Guid,
     ByVal SIDPostazione As Guid,
     ByRef FinestraChiamante As System.Windows.Forms.Form,
     ByRef Asset1 As LanleRix.Struttura.Asset,
     ByRef ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar)

        ' Comandi fetches the rows and ComandoCount counts them over the same table and the same
        ' where clause. A filter changed in one must be changed in the other, or the count given
        ' to the form will disagree with the rows it loads.
        Dim Comandi As String = ""
        Dim ComandoCount As String = ""

        'Comandi
        Comandi = "Select SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding,"
        ' Each fragment starts with a space so the pieces do not fuse when appended:
        ' "SIDBuilding," followed by " SIDPiano" gives "SIDBuilding, SIDPiano".
        Comandi += " SIDPiano, SIDRoom, SIDPostazione, Contenitore, DescrizionePostazione,"
        ' suser_sname is the SQL Server function that turns a stored security identifier into a
        ' login name; the alias gives the computed column a name the result set can be read by.
        Comandi += " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica,"
        ' The second suser_sname call has no alias, so that column comes back with no name in the
        ' result set.
        Comandi += " DataModifica, suser_sname(SIDUtenteDominioAssociato),"
        Comandi += " EMail, Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, NotePostazione"
        Comandi += " from Postazioni"
        ' Guid.ToString produces the hyphenated 8-4-4-4-12 hex form, 36 characters. Wrapped in
        ' single quotes it becomes a string literal that SQL Server converts to compare with the
        ' uniqueidentifier column.
        Comandi += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        Comandi += "   and SIDPostazione = '" & SIDPostazione.ToString & "'"
        ' The ordering belongs only to the row query. Adding it to ComandoCount would make SQL
        ' Server reject that statement, because DescrizionePostazione is neither aggregated nor
        ' grouped there.
        Comandi += " order by DescrizionePostazione"
        ' The count is aliased NumeroRecord, so its single value can be read by name.
        ComandoCount = "Select count(*) as NumeroRecord"
        ComandoCount += " from Postazioni"
        ComandoCount += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        ComandoCount += "   and SIDPostazione = '" & SIDPostazione.ToString & "'"

        ' A new instance is created on every call, so opening the same workstation twice gives two
        ' separate child windows.
        Dim FinestraPostazioni As New FormElencoPostazioniEreditato301

        'Imposta la Form come child della Main Form
        FinestraPostazioni.MdiParent = FinestraMDIMain_global

        ' Everything after this call depends on it returning True. On False the routine ends at
        ' once, with no load, no focus and no cursor change. The trailing True and the title
        ' resource are passed as given.
        If FinestraPostazioni.ShowNoDialogConDati(NomeServer,
                                                  NomeDatabase,
                                                  ChiaviRegistro_public.ConnectionTimeOut,
                                                  ComandoCount,
                                                  Comandi,
                                                  ProgressBarCaricamentoDati,
                                                  My.Resources.Elenco_postazioni,
                                                  Asset1,
                                                  True) Then
            'carica e mostra la Form child
            Application.DoEvents()
            ' The wait cursor is set on the main form, not on the child. It is reset as soon as
            ' CaricaTabellaPostazioniAsincrona returns, so it covers only the time spent inside
            ' that call.
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            'carica la tabella che controlla la Form
            FinestraPostazioni.CaricaTabellaPostazioniAsincrona()
            ' Focus runs after the load has been started, so the new child comes to the front of
            ' the MDI area.
            FinestraPostazioni.Focus()
            'Ripristina il cursore
            FinestraMDIMain_global.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Works like MostraOggettoPostazione301 but selects extra cost-centre and flag columns and
    ''' opens FormElencoPostazioniEreditato302. Unlike 301, it leaves the main form's cursor
    ''' untouched.
    ''' </summary>
    Public Sub MostraOggettoPostazione302(ByVal NomeServer As String,
                                          ByVal NomeDatabase As String,
                                          ByVal VersioneDatabase As System.Version,
                                          ByVal SIDOrganizzazione As Guid,
                                          ByVal SIDPostazione As Guid,
                                          ByRef FinestraChiamante As System.Windows.Forms.Form,
                                          ByRef Asset1 As LanleRix.Struttura.Asset,
                                          ByRef ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar)

        ' As in the 301 routine, these two strings must keep identical from and where parts so the
        ' count matches the rows.
        Dim Comandi As String = ""
        Dim ComandoCount As String = ""

        'Comandi
        Comandi = "Select SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding,"
        Comandi += " SIDPiano, SIDRoom, SIDPostazione, Contenitore, DescrizionePostazione,"
        Comandi += " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica,"
        Comandi += " DataModifica, suser_sname(SIDUtenteDominioAssociato),"
        ' This fragment now ends with a comma because more columns follow. Without it, SQL Server
        ' would read SIDCentroCosto on the next fragment as an alias for NotePostazione instead of
        ' a separate column.
        Comandi += " EMail, Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, NotePostazione,"
        ' SIDCentroCosto, SIDCentroSubCosto and SIDCentroSubSubCosto are read from Postazioni
        ' itself, since this query joins no other table.
        Comandi += " SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        ' The last column carries no trailing comma, because " from Postazioni" comes right after
        ' it.
        Comandi += " SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione"
        Comandi += " from Postazioni"
        Comandi += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        Comandi += "   and SIDPostazione = '" & SIDPostazione.ToString & "'"
        ' This ordering is kept out of ComandoCount for the same reason as in the 301 routine: a
        ' count with this order by would be rejected.
        Comandi += " order by DescrizionePostazione"
        ComandoCount = "Select count(*) as NumeroRecord"
        ComandoCount += " from Postazioni"
        ComandoCount += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        ComandoCount += "   and SIDPostazione = '" & SIDPostazione.ToString & "'"

        ' The form class must match the column list above, since the 302 form receives this wider
        ' select.
        Dim FinestraPostazioni As New FormElencoPostazioniEreditato302

        'Imposta la Form come child della Main Form
        FinestraPostazioni.MdiParent = FinestraMDIMain_global

        ' The same nine arguments as the 301 call are passed, in the same order. Only the query
        ' text and the form class differ.
        If FinestraPostazioni.ShowNoDialogConDati(NomeServer,
                                                  NomeDatabase,
                                                  ChiaviRegistro_public.ConnectionTimeOut,
                                                  ComandoCount,
                                                  Comandi,
                                                  ProgressBarCaricamentoDati,
                                                  My.Resources.Elenco_postazioni,
                                                  Asset1,
                                                  True) Then
            'carica e mostra la Form child
            Application.DoEvents()
            'carica la tabella che controlla la Form
            FinestraPostazioni.CaricaTabellaPostazioniAsincrona()
            ' The child window is focused after the load starts. There is no wait cursor around
            ' the load here.
            FinestraPostazioni.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Opens a workstation through FormElencoPostazioniEreditato350. No column list is built here,
    ''' so the select part comes from the form. This routine provides only the table, the join and
    ''' the filter.
    ''' </summary>
    Public Sub MostraOggettoPostazione350(ByVal NomeServer As String,
                                          ByVal NomeDatabase As String,
                                          ByVal VersioneDatabase As System.Version,
                                          ByVal SIDOrganizzazione As Guid,
                                          ByVal SIDPostazione As Guid,
                                          ByRef FinestraChiamante As System.Windows.Forms.Form,
                                          ByRef Asset1 As LanleRix.Struttura.Asset,
                                          ByRef ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar)

        ' The three fragments are passed separately and each starts with a space. Joined in order
        ' they read " from Postazioni inner join Organizzazioni on ... where ...".
        Dim ComandiTabelle As String = ""
        Dim ComandiJoin As String = ""
        Dim Condizione As String = ""

        ' The form is created before the fragments are filled in. That is harmless, because
        ' nothing reads them until ShowNoDialogConDati.
        Dim FinestraPostazioni As New FormElencoPostazioniEreditato350

        'Comandi
        ComandiTabelle = " from Postazioni"

        ' Being an inner join, a workstation whose SIDOrganizzazione has no row in Organizzazioni
        ' produces no result at all.
        ComandiJoin = " inner join Organizzazioni"
        ComandiJoin += " on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        ' Columns are prefixed with Postazioni. because both joined tables have SIDOrganizzazione.
        ' An unqualified name would be ambiguous, and SQL Server would refuse the statement.
        Condizione = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        Condizione += "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"

        'Imposta la Form come child della Main Form
        FinestraPostazioni.MdiParent = FinestraMDIMain_global

        ' The fourth argument is the literal False, where the older forms took ComandoCount. Then
        ' come the three fragments, and the remaining arguments keep the older order.
        If FinestraPostazioni.ShowNoDialogConDati(NomeServer,
                                                  NomeDatabase,
                                                  ChiaviRegistro_public.ConnectionTimeOut,
                                                  False,
                                                  ComandiTabelle,
                                                  ComandiJoin,
                                                  Condizione,
                                                  ProgressBarCaricamentoDati,
                                                  My.Resources.Elenco_postazioni,
                                                  Asset1,
                                                  True) Then
            'carica e mostra la Form child
            Application.DoEvents()
            'carica la tabella che controlla la Form 
            FinestraPostazioni.CaricaTabellaPostazioniAsincrona()
            ' Reached only when ShowNoDialogConDati returned True, after the load has been
            ' started.
            FinestraPostazioni.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Identical in logic to MostraOggettoPostazione350. Only the form class,
    ''' FormElencoPostazioniEreditato351, differs.
    ''' </summary>
    Public Sub MostraOggettoPostazione351(ByVal NomeServer As String,
                                          ByVal NomeDatabase As String,
                                          ByVal VersioneDatabase As System.Version,
                                          ByVal SIDOrganizzazione As Guid,
                                          ByVal SIDPostazione As Guid,
                                          ByRef FinestraChiamante As System.Windows.Forms.Form,
                                          ByRef Asset1 As LanleRix.Struttura.Asset,
                                          ByRef ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar)

        ' As in the 350 routine, these fragments are filled below and passed to the form in this
        ' order: tables, join, condition.
        Dim ComandiTabelle As String = ""
        Dim ComandiJoin As String = ""
        Dim Condizione As String = ""

        ' The 351 form receives exactly the same fragments as the 350 form.
        Dim FinestraPostazioni As New FormElencoPostazioniEreditato351

        'Comandi
        ComandiTabelle = " from Postazioni"

        ' The inner join requires a matching organisation row, or the workstation is not returned.
        ComandiJoin = " inner join Organizzazioni"
        ComandiJoin += " on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        ' The Postazioni. prefix avoids ambiguity with the SIDOrganizzazione column of the joined
        ' Organizzazioni table.
        Condizione = " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        Condizione += "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"

        'Imposta la Form come child della Main Form
        FinestraPostazioni.MdiParent = FinestraMDIMain_global

        ' The argument order matches the 350 call: timeout, False, then the three fragments.
        If FinestraPostazioni.ShowNoDialogConDati(NomeServer,
                                                  NomeDatabase,
                                                  ChiaviRegistro_public.ConnectionTimeOut,
                                                  False,
                                                  ComandiTabelle,
                                                  ComandiJoin,
                                                  Condizione,
                                                  ProgressBarCaricamentoDati,
                                                  My.Resources.Elenco_postazioni,
                                                  Asset1,
                                                  True) Then
            'carica e mostra la Form child
            Application.DoEvents()
            'carica la tabella che controlla la Form 
            FinestraPostazioni.CaricaTabellaPostazioniAsincrona()
            ' Focus is given only on the True path, after the table load call.
            FinestraPostazioni.Focus()
        End If

    End Sub


    ''' <summary>
    ''' Opens one hardware item in FormElencoHardwareEreditato250, with its organisation description
    ''' and the location columns of the workstation it belongs to.
    ''' </summary>
    Public Sub MostraOggettoHardware250(ByVal NomeServer As String,
                                        ByVal NomeDatabase As String,
                                        ByVal VersioneDatabase As System.Version,
                                        ByVal SIDOrganizzazione As Guid,
                                        ByVal SIDHardware As Guid,
                                        ByRef FinestraChiamante As System.Windows.Forms.Form,
                                        ByRef Asset1 As LanleRix.Struttura.Asset,
                                        ByRef ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar)

        ' The row query and the count share the same from, join and where text, written out twice
        ' below.
        Dim Comandi As String = ""
        Dim ComandoCount As String = ""

        'Comandi
        Comandi = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, "
        ' The area, site, building, floor and room identifiers come from the joined Postazioni
        ' row, not from Hardware.
        Comandi += " Postazioni.SIDArea, Postazioni.SIDSito,"
        Comandi += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
        Comandi += " Hardware.SIDPostazione, Hardware.SIDHardware,"
        Comandi += " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
        Comandi += " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
        Comandi += " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
        Comandi += " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
        Comandi += " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
        Comandi += " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
        Comandi += " Hardware.DataUltimoAggiornamentoAutomatico, "
        Comandi += " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"

        Comandi += " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
        Comandi += " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
        Comandi += " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
        Comandi += " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
        Comandi += " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC,"

        ' This variant reads a single IndirizzoIP column. The 300 and 302 routines read
        ' IndirizzoIPv4 and IndirizzoIPv6 instead.
        Comandi += " Hardware.IndirizzoIP,"

        Comandi += " Hardware.Matricola, Hardware.SerialNumber, Hardware.VersioneBIOS,"
        Comandi += " Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
        ' The alias names the computed login column. Without it the column would have no name in
        ' the result.
        Comandi += " suser_sname(Hardware.SIDOperatoreModifica) as LoginOperatoreModifica, "
        ' dbo.FNWarrantyExpiration is called with the organisation and hardware identifiers, and
        ' its result is exposed as DataScadenzaGaranzia. As the last selected column, it has no
        ' trailing comma before " from".
        Comandi += " Hardware.DataModifica, dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia"
        Comandi += " from Hardware"
        Comandi += " inner join Organizzazioni"
        Comandi += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ' The Postazioni join uses both the organisation and the workstation identifier. Joining
        ' on SIDPostazione alone could pair the hardware with a workstation of another
        ' organisation.
        Comandi += " inner join Postazioni"
        Comandi += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        Comandi += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
        ' The quoted Guid text is compared against the uniqueidentifier columns, as in the
        ' workstation routines.
        Comandi += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        Comandi += "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

        ' The count repeats both inner joins rather than counting Hardware alone. A hardware row
        ' with no matching organisation or workstation is dropped by the joins, so a bare count
        ' could exceed the rows the form receives.
        ComandoCount = "Select count(*) as NumeroRecord"
        ComandoCount += " from Hardware"
        ComandoCount += " inner join Organizzazioni"
        ComandoCount += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ComandoCount += " inner join Postazioni"
        ComandoCount += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        ComandoCount += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
        ComandoCount += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        ComandoCount += "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

        ' The 250 form class is paired with the column set built above, including the single
        ' IndirizzoIP column.
        Dim FinestraHardware As New FormElencoHardwareEreditato250

        'Imposta la Form come child della Main Form
        FinestraHardware.MdiParent = FinestraMDIMain_global

        ' Unlike the workstation forms, the hardware forms also receive VersioneDatabase, placed
        ' right after the timeout and before the two queries.
        If FinestraHardware.ShowNoDialogConDati(NomeServer,
                                                NomeDatabase,
                                                ChiaviRegistro_public.ConnectionTimeOut,
                                                VersioneDatabase,
                                                ComandoCount,
                                                Comandi,
                                                ProgressBarCaricamentoDati,
                                                My.Resources.Elenco_hardware,
                                                Asset1,
                                                True) Then
            'carica e mostra la Form child
            Application.DoEvents()
            ' The wait cursor on the main form spans only the call to
            ' CaricaTabellaHardwareAsincrona and is reset right after it returns.
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            'carica la tabella che controlla la Form
            FinestraHardware.CaricaTabellaHardwareAsincrona()
            ' The child is focused after the load is started, and the cursor is restored
            ' afterwards.
            FinestraHardware.Focus()
            'Ripristina il cursore
            FinestraMDIMain_global.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Same structure as MostraOggettoHardware250 but selects the newer column set: split IPv4/IPv6
    ''' addresses, UUID, detected serial data, creation operator and date. It opens
    ''' FormElencoHardwareEreditato300.
    ''' </summary>
    Public Sub MostraOggettoHardware300(ByVal NomeServer As String,
                                        ByVal NomeDatabase As String,
                                        ByVal VersioneDatabase As System.Version,
                                        ByVal SIDOrganizzazione As Guid,
                                        ByVal SIDHardware As Guid,
                                        ByRef FinestraChiamante As System.Windows.Forms.Form,
                                        ByRef Asset1 As LanleRix.Struttura.Asset,
                                        ByRef ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar)

        ' As before, any change to the where or join text below must be copied into ComandoCount.
        Dim Comandi As String = ""
        Dim ComandoCount As String = ""

        'Comandi
        Comandi = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, "
        Comandi += " Postazioni.SIDArea, Postazioni.SIDSito,"
        Comandi += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
        Comandi += " Hardware.SIDPostazione, Hardware.SIDHardware,"
        Comandi += " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
        Comandi += " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
        Comandi += " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
        Comandi += " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
        Comandi += " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
        Comandi += " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
        Comandi += " Hardware.DataUltimoAggiornamentoAutomatico, "
        Comandi += " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"

        Comandi += " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
        Comandi += " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
        Comandi += " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
        Comandi += " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
        Comandi += " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC,"
        ' The two address columns here replace the single IndirizzoIP of the 250 query.
        Comandi += " Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"

        Comandi += " Hardware.Matricola, Hardware.SerialNumber, Hardware.VersioneBIOS,"
        Comandi += " Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
        Comandi += " suser_sname(Hardware.SIDOperatoreModifica) as LoginOperatoreModifica, "
        ' This fragment now ends with a comma, because the UUID and detected-value columns follow.
        ' The 250 query ended its list here.
        Comandi += " Hardware.DataModifica, dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"

        ' The columns ending in Rilevata or Rilevato are selected next to their plain
        ' counterparts, such as Matricola and MatricolaRilevata, so the form receives both.
        Comandi += " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
        ' The creation operator goes through suser_sname like the modification operator, aliased
        ' LoginOperatoreCreazione.
        Comandi += " suser_sname(Hardware.SIDOperatoreCreazione) as LoginOperatoreCreazione, Hardware.DataCreazione,"
        Comandi += " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata"
        Comandi += " from Hardware"
        Comandi += " inner join Organizzazioni"
        Comandi += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        Comandi += " inner join Postazioni"
        Comandi += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        Comandi += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
        Comandi += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        Comandi += "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

        ' The count mirrors the joins and filter of Comandi, so the count and the row set describe
        ' the same records.
        ComandoCount = "Select count(*) as NumeroRecord"
        ComandoCount += " from Hardware"
        ComandoCount += " inner join Organizzazioni"
        ComandoCount += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ComandoCount += " inner join Postazioni"
        ComandoCount += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        ComandoCount += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
        ComandoCount += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        ComandoCount += "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

        ' The 300 form receives this 300 column list, so form and query must be changed together.
        Dim FinestraHardware As New FormElencoHardwareEreditato300

        'Imposta la Form come child della Main Form
        FinestraHardware.MdiParent = FinestraMDIMain_global

        ' The argument order is the same as in the 250 call, with VersioneDatabase fourth.
        If FinestraHardware.ShowNoDialogConDati(NomeServer,
                                                NomeDatabase,
                                                ChiaviRegistro_public.ConnectionTimeOut,
                                                VersioneDatabase,
                                                ComandoCount,
                                                Comandi,
                                                ProgressBarCaricamentoDati,
                                                My.Resources.Elenco_hardware,
                                                Asset1,
                                                True) Then
            'carica e mostra la Form child
            Application.DoEvents()
            ' The busy cursor covers only the load call, as in the 250 routine.
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            'carica la tabella che controlla la Form
            FinestraHardware.CaricaTabellaHardwareAsincrona()
            ' Focus comes after the load call, and the cursor is restored afterwards.
            FinestraHardware.Focus()
            'Ripristina il cursore
            FinestraMDIMain_global.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Hardware variant for FormElencoHardwareEreditato302. It extends the 300 column set with
    ''' ownership-inheritance fields, core and virtual CPU counts, mobile identifiers and three
    ''' flag/note pairs. It sets no wait cursor.
    ''' </summary>
    Public Sub MostraOggettoHardware302(ByVal NomeServer As String,
     ByVal NomeDatabase As String,
     ByVal VersioneDatabase As System.Version,
     ByVal SIDOrganizzazione As Guid,
     ByVal SIDHardware As Guid,
     ByRef FinestraChiamante As System.Windows.Forms.Form,
     ByRef Asset1 As LanleRix.Struttura.Asset,
     ByRef ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar)

        ' The two strings are built from the same table, join and where text, so the count matches
        ' the rows.
        Dim Comandi As String = ""
        Dim ComandoCount As String = ""

        'Comandi
        Comandi = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, "
        ' Fragments here are indented with three spaces. Extra whitespace inside the SQL text does
        ' not change the query.
        Comandi += "   Postazioni.SIDArea, Postazioni.SIDSito,"
        Comandi += "   Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
        Comandi += "   Hardware.SIDPostazione, Hardware.SIDHardware,"
        Comandi += "   Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
        ' EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario and
        ' SIDPostazioneProprietario appear only in this variant's list.
        Comandi += "   Hardware.EreditaProprietarioDaPostazione, Hardware.EreditaCentriCostoDaProprietario, Hardware.SIDPostazioneProprietario,"
        Comandi += "   Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
        Comandi += "   Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
        Comandi += "   Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
        Comandi += "   Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
        Comandi += "   Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
        Comandi += "   Hardware.DataUltimoAggiornamentoAutomatico, "
        Comandi += "   Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"

        Comandi += "   Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
        Comandi += "   Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
        Comandi += "   Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
        Comandi += "   Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
        ' NumeroCore and NumeroVCPU are inserted between NumeroCPU and VelocitàCPU. This differs
        ' from the 250 and 300 lists, where VelocitàCPU directly follows NumeroCPU.
        Comandi += "   Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU,"
        Comandi += "   Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"

        Comandi += "   Hardware.Matricola, Hardware.SerialNumber,"
        Comandi += "   Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"

        ' Unlike the 250 and 300 queries, this suser_sname result has no alias, so the column
        ' comes back without a name.
        Comandi += "   suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
        Comandi += "   dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
        Comandi += "   Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
        ' The creation-operator login is also unaliased here, while the 300 query named it
        ' LoginOperatoreCreazione.
        Comandi += "   suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
        Comandi += "   Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"

        ' IMEI, PUK and MSISDN are new to this variant and sit just before the flag columns.
        Comandi += "   Hardware.IMEI, Hardware.PUK, Hardware.MSISDN,"
        Comandi += "   Hardware.SIDFlag1Hardware, Hardware.NoteFlag1Hardware,"
        Comandi += "   Hardware.SIDFlag2Hardware, Hardware.NoteFlag2Hardware,"
        ' NoteFlag3Hardware is the last column and has no trailing comma. A column added after it
        ' needs a comma here.
        Comandi += "   Hardware.SIDFlag3Hardware, Hardware.NoteFlag3Hardware"

        ' The from and join text is repeated verbatim in ComandoCount below.
        Comandi += " from Hardware"
        Comandi += " inner join Organizzazioni"
        Comandi += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        Comandi += " inner join Postazioni"
        Comandi += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        Comandi += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
        Comandi += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        Comandi += "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

        ' Counting over the joined tables, not Hardware alone, keeps the total equal to the number
        ' of rows the select can return.
        ComandoCount = "Select count(*) as NumeroRecord"
        ComandoCount += " from Hardware"
        ComandoCount += " inner join Organizzazioni"
        ComandoCount += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ComandoCount += " inner join Postazioni"
        ComandoCount += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        ComandoCount += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
        ComandoCount += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        ComandoCount += "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

        ' The 302 form receives the widest hardware column list in this module.
        Dim FinestraHardware As New FormElencoHardwareEreditato302

        'Imposta la Form come child della Main Form
        FinestraHardware.MdiParent = FinestraMDIMain_global

        ' The argument list matches the 250 and 300 hardware calls exactly.
        If FinestraHardware.ShowNoDialogConDati(NomeServer,
                                                NomeDatabase,
                                                ChiaviRegistro_public.ConnectionTimeOut,
                                                VersioneDatabase,
                                                ComandoCount,
                                                Comandi,
                                                ProgressBarCaricamentoDati,
                                                My.Resources.Elenco_hardware,
                                                Asset1,
                                                True) Then
            'carica e mostra la Form child
            Application.DoEvents()
            'carica la tabella che controlla la Form
            FinestraHardware.CaricaTabellaHardwareAsincrona()
            ' Focus is given right after the load call, with no cursor change around it.
            FinestraHardware.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Opens a hardware item through FormElencoHardwareEreditato350, passing only the from, join
    ''' and where fragments. The column list comes from the form.
    ''' </summary>
    Public Sub MostraOggettoHardware350(ByVal NomeServer As String,
                                        ByVal NomeDatabase As String,
                                        ByVal VersioneDatabase As System.Version,
                                        ByVal SIDOrganizzazione As Guid,
                                        ByVal SIDHardware As Guid,
                                        ByRef FinestraChiamante As System.Windows.Forms.Form,
                                        ByRef Asset1 As LanleRix.Struttura.Asset,
                                        ByRef ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar)

        ' The fragments start empty and are appended to, so += on the first line of each behaves
        ' like a plain assignment.
        Dim ComandiTabelle As String = ""
        Dim ComandiJoin As String = ""
        Dim Condizione As String = ""

        'Comandi
        ComandiTabelle += " from Hardware"

        ' Both inner joins are passed as a single fragment, so the Organizzazioni and Postazioni
        ' joins always travel together.
        ComandiJoin += " inner join Organizzazioni"
        ComandiJoin += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ComandiJoin += " inner join Postazioni"
        ComandiJoin += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        ' As in the full queries, the workstation join matches on both the organisation and the
        ' workstation identifier.
        ComandiJoin += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        ' Hardware. qualifies the columns because the joined tables also have SIDOrganizzazione.
        Condizione = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        Condizione += "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'"

        ' The 350 hardware form receives fragments, not a full select.
        Dim FinestraHardware As New FormElencoHardwareEreditato350

        'Imposta la Form come child della Main Form
        FinestraHardware.MdiParent = FinestraMDIMain_global

        ' VersioneDatabase is passed before False here, while the 350 workstation call has no
        ' version argument. The title resource is Elenco_oggetti_hardware, not Elenco_hardware.
        If FinestraHardware.ShowNoDialogConDati(NomeServer,
                                                NomeDatabase,
                                                ChiaviRegistro_public.ConnectionTimeOut,
                                                VersioneDatabase, False,
                                                ComandiTabelle,
                                                ComandiJoin,
                                                Condizione,
                                                ProgressBarCaricamentoDati,
                                                My.Resources.Elenco_oggetti_hardware,
                                                Asset1,
                                                True) Then
            'carica e mostra la Form child
            Application.DoEvents()
            'carica la tabella che controlla la Form 
            FinestraHardware.CaricaTabellaHardwareAsincrona()
            ' Reached only when ShowNoDialogConDati returned True.
            FinestraHardware.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Opens the enterprise service that matches the organisation and service identifiers in
    ''' FormElencoServiziEnterpriseEreditato350. The search runs on the service-to-group link table,
    ''' joined to its organisation and its service group.
    ''' </summary>
    Public Sub MostraOggettoServizioEnterprise350(ByVal NomeServer As String,
                                                  ByVal NomeDatabase As String,
                                                  ByVal VersioneDatabase As System.Version,
                                                  ByVal SIDOrganizzazione As Guid,
                                                  ByVal SIDServizioEnterprise As Guid,
                                                  ByRef FinestraChiamante As System.Windows.Forms.Form,
                                                  ByRef Asset1 As LanleRix.Struttura.Asset,
                                                  ByRef ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar)

        ' The fragments are filled below by appending to empty strings and passed to the form in
        ' the order tables, join, condition.
        Dim ComandiTabelle As String = ""
        Dim ComandiJoin As String = ""
        Dim Condizione As String = ""

        'Comandi
        ComandiTabelle += " from SEGruppiDiServiziServiziEnterprise"

        ' The inner join to Organizzazioni drops any link row whose organisation is missing.
        ComandiJoin += " inner join Organizzazioni"
        ComandiJoin += "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ' The second join attaches the SEGruppiDiServizi row through the composite key of
        ' organisation and group.
        ComandiJoin += " inner join SEGruppiDiServizi"
        ' Matching on SIDOrganizzazione as well as SIDGruppoDiServizi keeps the group within the
        ' same organisation as the link row.
        ComandiJoin += "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
        ComandiJoin += "  and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi)"

        ' The filter applies to the link table. A service listed under several groups can
        ' therefore produce one row per group.
        Condizione = " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        Condizione += "   and SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"

        ' A fresh form per call, so each request opens its own child window.
        Dim FinestraServiziEnterprise As New FormElencoServiziEnterpriseEreditato350

        'Imposta la Form come child della Main Form
        FinestraServiziEnterprise.MdiParent = FinestraMDIMain_global

        ' There is no version argument. The False is placed right after the timeout, before the
        ' fragments, as in the other 350 calls without a version.
        If FinestraServiziEnterprise.ShowNoDialogConDati(NomeServer,
                                                         NomeDatabase,
                                                         ChiaviRegistro_public.ConnectionTimeOut, False,
                                                         ComandiTabelle,
                                                         ComandiJoin,
                                                         Condizione,
                                                         ProgressBarCaricamentoDati,
                                                         My.Resources.Elenco_servizi_enterprise,
                                                         Asset1,
                                                         True) Then
            'carica e mostra la Form child
            Application.DoEvents()
            'carica la tabella che controlla la Form 
            FinestraServiziEnterprise.CaricaTabellaServiziEnterpriseAsincrona()
            ' Focus is given after CaricaTabellaServiziEnterpriseAsincrona is called.
            FinestraServiziEnterprise.Focus()
        End If

    End Sub


    ''' <summary>
    ''' Opens the Fornitori row that matches the organisation and supplier identifiers in
    ''' FormElencoFornitoriEreditato350, passing only the fragments.
    ''' </summary>
    Public Sub MostraOggettoFornitore350(ByVal NomeServer As String,
                                         ByVal NomeDatabase As String,
                                         ByVal VersioneDatabase As System.Version,
                                         ByVal SIDOrganizzazione As Guid,
                                         ByVal SIDFornitore As Guid,
                                         ByRef FinestraChiamante As System.Windows.Forms.Form,
                                         ByRef Asset1 As LanleRix.Struttura.Asset,
                                         ByRef ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar)

        ' Filled below by appending to empty strings. Each fragment starts with a space so the
        ' form can join them directly.
        Dim ComandiTabelle As String = ""
        Dim ComandiJoin As String = ""
        Dim Condizione As String = ""

        'Comandi
        ComandiTabelle += " from Fornitori"

        ' The inner join means a supplier without a matching Organizzazioni row is not returned.
        ComandiJoin += " inner join Organizzazioni"
        ComandiJoin += "   on Fornitori.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        ' Fornitori. qualifies the column, because Organizzazioni also has SIDOrganizzazione after
        ' the join.
        Condizione = " where Fornitori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        Condizione += "   and Fornitori.SIDFornitore = '" & SIDFornitore.ToString & "'"

        ' The supplier form takes the same fragment-style arguments as the other 350 forms.
        Dim FinestraFornitori As New FormElencoFornitoriEreditato350

        'Imposta la Form come child della Main Form
        FinestraFornitori.MdiParent = FinestraMDIMain_global

        ' The argument order is timeout, False, tables, join, condition, progress bar, title
        ' resource, Asset1, True.
        If FinestraFornitori.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 ChiaviRegistro_public.ConnectionTimeOut, False,
                                                 ComandiTabelle,
                                                 ComandiJoin,
                                                 Condizione,
                                                 ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_fornitori,
                                                 Asset1,
                                                 True) Then
            'carica e mostra la Form child
            Application.DoEvents()
            'carica la tabella che controlla la Form 
            FinestraFornitori.CaricaTabellaFornitoriAsincrona()
            ' Reached only when ShowNoDialogConDati returned True, after the supplier table load
            ' is started.
            FinestraFornitori.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Opens the Contratti row that matches the organisation and contract identifiers in
    ''' FormElencoContrattiEreditato350, following the same steps as the supplier routine.
    ''' </summary>
    Public Sub MostraOggettoContratto350(ByVal NomeServer As String,
                                         ByVal NomeDatabase As String,
                                         ByVal VersioneDatabase As System.Version,
                                         ByVal SIDOrganizzazione As Guid,
                                         ByVal SIDContratto As Guid,
                                         ByRef FinestraChiamante As System.Windows.Forms.Form,
                                         ByRef Asset1 As LanleRix.Struttura.Asset,
                                         ByRef ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar)

        ' The same three-fragment pattern as the supplier routine, with Contratti as the base
        ' table.
        Dim ComandiTabelle As String = ""
        Dim ComandiJoin As String = ""
        Dim Condizione As String = ""

        'Comandi
        ComandiTabelle += " from Contratti"

        ' The inner join on SIDOrganizzazione requires the contract's organisation to exist in
        ' Organizzazioni.
        ComandiJoin += " inner join Organizzazioni"
        ComandiJoin += "   on Contratti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        ' Contratti. qualifies both filter columns. The quoted Guid texts are 36 characters each,
        ' compared against the uniqueidentifier columns.
        Condizione = " where Contratti.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        Condizione += "   and Contratti.SIDContratto = '" & SIDContratto.ToString & "'"

        ' A new contract form per call, attached to the main MDI window below.
        Dim FinestraContratti As New FormElencoContrattiEreditato350

        'Imposta la Form come child della Main Form
        FinestraContratti.MdiParent = FinestraMDIMain_global

        ' The call differs from the supplier call only in the form class, the fragments and the
        ' title resource, Elenco_contratti.
        If FinestraContratti.ShowNoDialogConDati(NomeServer,
                                                 NomeDatabase,
                                                 ChiaviRegistro_public.ConnectionTimeOut, False,
                                                 ComandiTabelle,
                                                 ComandiJoin,
                                                 Condizione,
                                                 ProgressBarCaricamentoDati,
                                                 My.Resources.Elenco_contratti,
                                                 Asset1,
                                                 True) Then
            'carica e mostra la Form child
            Application.DoEvents()
            'carica la tabella che controlla la Form 
            FinestraContratti.CaricaTabellaContrattiAsincrona()
            ' The contract window is focused only on the True path, after
            ' CaricaTabellaContrattiAsincrona has been called.
            FinestraContratti.Focus()
        End If

    End Sub

End Module
