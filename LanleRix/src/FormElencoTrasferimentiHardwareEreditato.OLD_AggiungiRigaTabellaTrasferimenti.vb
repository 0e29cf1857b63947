' Appends one transfer row to the GrigliaDatiVB grid from the transfer currently held in the
' form's *_internal fields. Building a row from a new transfer means setting those fields first
' and then calling this method; nothing is passed as a parameter. The row's Tag gets an
' OggettoTrasferimentoHardware built from the same fields. Then each visible column is filled in
' turn: organization, the departure (Da) levels from area down to workstation, the matching
' arrival (A) levels, then reason, operator login and modification date. Each location cell gets a
' description read through FunzioniTabelle, an icon and a colour that shows whether the lookup
' succeeded. A side whose area is GUID_SISTEMA is shown as load or unload instead.
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

Partial Public Class FormElencoTrasferimentiHardwareEreditato
    Inherits FormElencoTrasferimentiHardwareEreditatoGenerico

    ''' <summary>
    ''' Reads every input from form fields, so all the SID, version, server and reason fields must
    ''' describe one transfer before the call. Each call appends one row, except when the form is
    ''' closing. Columns whose SwMostraColonna is false are left untouched, so their cells keep the
    ''' grid's default content.
    ''' </summary>
    Public Sub OLD_AggiungiRigaTabellaTrasferimenti()

        ' Reused for every location column. Each of those columns must hold
        ' DataGridViewImageAndTextCell cells, or the assignment from GrigliaDatiVB.Item fails at
        ' run time.
        Dim cellaControllo As ImageControls.DataGridViewImageAndTextCell
        Dim indicePerInserimento As Integer
        ' swDatoValido holds the result of the latest description lookup and drives the black or
        ' red styling. swContenitore is set only by the 3.0.1–3.0.3 workstation reader and chooses
        ' the container icon.
        Dim swDatoValido, swContenitore As Boolean
        ' Filled only by the workstation reader used for database versions after 3.0.3. On the
        ' arrival side it is then passed to CodiceIconaDinamicaPerSIDTipoPostazione to pick the
        ' icon.
        Dim GUIDPostazione As Guid
        ' Shared output buffer for every level's description, not only the workstation. It is
        ' cleared before each lookup so that text from an earlier column cannot leak into a later
        ' one.
        Dim descPostazione As String = ""

        ' Starts false so that the departure workstation block, the first reader of this flag,
        ' sees false unless a 3.0.1–3.0.3 lookup has just set it.
        swContenitore = False

        ' Checked before Rows.Add so that no half-filled row is left in the grid while the form is
        ' being closed.
        If SwRichiestaChiusuraForm_internal Then Return

        ' Rows.Add returns the index of the new row. Every cell below is addressed through this
        ' index, so the row must exist before any cell is written.
        indicePerInserimento = GrigliaDatiVB.Rows.Add()

        ' The Tag snapshots the transfer's identifiers and date at insertion time. Later code can
        ' then read the row's transfer without parsing the displayed text, and the Tag is set even
        ' when some description lookups fail.
        GrigliaDatiVB.Rows(indicePerInserimento).Tag = New OggettoTrasferimentoHardware(SIDOrganizzazione_internal, SIDHardware_internal, SIDAreaDa_internal, SIDSitoDa_internal, _
                                                                                         SIDBuildingDa_internal, SIDPianoDa_internal, SIDRoomDa_internal, SIDPostazioneDa_internal, _
                                                                                         SIDAreaA_internal, SIDSitoA_internal, SIDBuildingA_internal, SIDPianoA_internal, _
                                                                                         SIDRoomA_internal, SIDPostazioneA_internal, DataModifica_internal)

        'Organizzazione
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then

            ' NomeColonna is upper-cased before the grid lookup, so the grid's column names have
            ' to match that upper-case form. The resulting column index plus the new row index
            ' select the cell.
            cellaControllo = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna)).Index, indicePerInserimento)

            ' Cleared so the cell never shows text from a previous call if the reader does not
            ' assign it.
            descPostazione = ""
            ' The organization is looked up on its own identifier only and, unlike the location
            ' columns below, is not skipped when an area is GUID_SISTEMA.
            swDatoValido = FunzioniTabelle.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, descPostazione, _
                                                                          SIDOrganizzazione_internal)

            ' A true result means the description was read. The normal icon and black text are
            ' used; otherwise the forbidden icon and red text flag the entry.
            If swDatoValido Then

                cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                cellaControllo.Style.ForeColor = System.Drawing.Color.Black

            Else

                ' The failure branch still writes the text below, so whatever the reader left in
                ' descPostazione (possibly empty) appears next to the red icon.
                cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                cellaControllo.Style.ForeColor = System.Drawing.Color.Red

            End If

            ' Set after the branch so that both outcomes share one assignment.
            cellaControllo.Testo = descPostazione
        End If
        '/Organizzazione

        'AreaDa
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_AREA_DA).SwMostraColonna Then

            ' Departure area cell of the same new row.
            cellaControllo = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_AREA_DA).NomeColonna)).Index, indicePerInserimento)

            ' A departure area equal to GUID_SISTEMA means the hardware entered from outside the
            ' location tree. Then no lookup happens and the cell shows load or unload instead.
            ' Every departure level below tests this same area field, not its own identifier, so
            ' the whole departure side switches together.
            If SIDAreaDa_internal <> ModuloInizio.GUID_SISTEMA Then

                descPostazione = ""
                ' The area reader takes the organization plus the area identifier. Deeper levels
                ' below pass the whole chain of parent identifiers.
                swDatoValido = FunzioniTabelle.LeggiDescrizioneArea(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, descPostazione, SIDOrganizzazione_internal, _
                                                                    SIDAreaDa_internal)

                ' Same success/failure styling rule as the organization column, with area-specific
                ' icons.
                If swDatoValido Then

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_AREA_DA)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Black

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA_VIETATA)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

                cellaControllo.Testo = descPostazione

                ' FontStyle.Regular is zero, so OR-ing it keeps the grid font's own style. For an
                ' Italic grid font the cell stays Italic, which undoes any bold left on a reused
                ' cell style. A new Font object is created for every cell.
                cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            Else

                ' Only the departure workstation identifier decides between load and unload.
                ' GUID_POSTAZIONE_CARICO gives the green load entry, and any other value gives red
                ' unload.
                If SIDPostazioneDa_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    cellaControllo.Testo = My.Resources.Carico

                    ' OR-ing Bold onto the grid style gives Bold, or Bold plus Italic when the
                    ' grid font is Italic, so the load and unload text stands out from real
                    ' locations.
                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Green

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    ' The unload text and icon are used for every non-load workstation identifier,
                    ' including unexpected ones, because there is no third case.
                    cellaControllo.Testo = My.Resources.Scarico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

            End If

        End If
        '/AreaDa

        'SitoDa
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_SITO_DA).SwMostraColonna Then

            ' Departure site cell. Its column is located the same way as the area column, through
            ' the upper-cased configured name.
            cellaControllo = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_SITO_DA).NomeColonna)).Index, indicePerInserimento)

            ' The gate is the departure area, not the site. A site can therefore only be looked up
            ' when the area is a real one.
            If SIDAreaDa_internal <> ModuloInizio.GUID_SISTEMA Then

                descPostazione = ""
                ' The site reader receives organization, area and site, so the site is resolved
                ' within its parent area and not by its own identifier alone.
                swDatoValido = FunzioniTabelle.LeggiDescrizioneSito(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, descPostazione, SIDOrganizzazione_internal, SIDAreaDa_internal, _
                                                                    SIDSitoDa_internal)

                If swDatoValido Then

                    ' The site-specific departure icon is used on success; failure falls back to
                    ' the generic forbidden-site icon.
                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_SITO_DA)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Black

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO_VIETATO)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

                ' Written after the branch so both success and failure show the reader's text.
                cellaControllo.Testo = descPostazione

                cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            Else

                ' Same load/unload decision as the area column, repeated so that each visible
                ' departure column shows the marker on its own.
                If SIDPostazioneDa_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    cellaControllo.Testo = My.Resources.Carico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Green

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    cellaControllo.Testo = My.Resources.Scarico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

            End If

        End If
        '/SitoDa

        'BuildingDa
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_BUILDING_DA).SwMostraColonna Then

            ' Departure building cell, filled with the same pattern one level deeper.
            cellaControllo = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_BUILDING_DA).NomeColonna)).Index, indicePerInserimento)

            ' Still gated on the departure area, so a GUID_SISTEMA area hides building details
            ' even if a building identifier is set.
            If SIDAreaDa_internal <> ModuloInizio.GUID_SISTEMA Then

                descPostazione = ""
                ' The building lookup passes the chain organization, area, site, building. A
                ' mismatch anywhere in that chain can make the reader report failure and turn the
                ' cell red.
                swDatoValido = FunzioniTabelle.LeggiDescrizioneBuilding(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, descPostazione, SIDOrganizzazione_internal, SIDAreaDa_internal, _
                                                                        SIDSitoDa_internal, SIDBuildingDa_internal)

                If swDatoValido Then

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_BUILDING_DA)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Black

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

                ' The description is written even when the building lookup failed.
                cellaControllo.Testo = descPostazione

                cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            Else

                ' Load/unload marker again, keyed on the departure workstation.
                If SIDPostazioneDa_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    cellaControllo.Testo = My.Resources.Carico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Green

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    cellaControllo.Testo = My.Resources.Scarico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

            End If

        End If
        '/BuildingDa

        'PianoDa
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_PIANO_DA).SwMostraColonna Then

            ' Departure floor cell.
            cellaControllo = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_PIANO_DA).NomeColonna)).Index, indicePerInserimento)

            If SIDAreaDa_internal <> ModuloInizio.GUID_SISTEMA Then

                descPostazione = ""
                ' The floor reader adds the floor to the same parent chain used by the building
                ' reader.
                swDatoValido = FunzioniTabelle.LeggiDescrizionePiano(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, descPostazione, SIDOrganizzazione_internal, SIDAreaDa_internal, _
                                                                     SIDSitoDa_internal, SIDBuildingDa_internal, SIDPianoDa_internal)

                If swDatoValido Then

                    ' Floor-specific departure icon on success, forbidden-floor icon and red text
                    ' on failure.
                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_PIANO_DA)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Black

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO_VIETATO)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

                cellaControllo.Testo = descPostazione

                cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            Else

                ' Load/unload marker when the departure area is GUID_SISTEMA.
                If SIDPostazioneDa_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    cellaControllo.Testo = My.Resources.Carico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Green

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    cellaControllo.Testo = My.Resources.Scarico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

            End If

        End If
        '/PianoDa

        'RoomDa
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ROOM_DA).SwMostraColonna Then

            ' Departure room cell.
            cellaControllo = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ROOM_DA).NomeColonna)).Index, indicePerInserimento)

            If SIDAreaDa_internal <> ModuloInizio.GUID_SISTEMA Then

                descPostazione = ""
                ' The room lookup takes the full chain down to the floor plus the room identifier,
                ' six identifiers in all.
                swDatoValido = FunzioniTabelle.LeggiDescrizioneRoom(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, descPostazione, SIDOrganizzazione_internal, SIDAreaDa_internal, _
                                                                    SIDSitoDa_internal, SIDBuildingDa_internal, SIDPianoDa_internal, SIDRoomDa_internal)

                If swDatoValido Then

                    ' Room-specific departure icon on success; forbidden-room icon otherwise.
                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_ROOM_DA)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Black

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM_VIETATA)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

                cellaControllo.Testo = descPostazione

                cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            Else

                ' Load/unload marker, same rule as the upper levels.
                If SIDPostazioneDa_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    cellaControllo.Testo = My.Resources.Carico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Green

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    cellaControllo.Testo = My.Resources.Scarico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

            End If

        End If
        '/RoomDa

        'PostazioneDa
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_POSTAZIONE_DA).SwMostraColonna Then

            ' Departure workstation cell, whose reader depends on the database schema version.
            cellaControllo = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_POSTAZIONE_DA).NomeColonna)).Index, indicePerInserimento)

            If SIDAreaDa_internal <> ModuloInizio.GUID_SISTEMA Then

                ' Cleared before whichever version-specific reader runs, since only one of them is
                ' called.
                descPostazione = ""

                Select Case VersioneDataBase_internal

                    '2.5.0
                    Case Is <= New Version(3, 0, 0)

                        ' The oldest reader returns only the description and validity, and
                        ' swContenitore stays false.
                        swDatoValido = FunzioniTabelle.LeggiDescrizionePostazione250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, descPostazione, SIDOrganizzazione_internal, _
                                                                                     SIDPostazioneDa_internal)

                        '3.0.1, 3.0.2, 3.0.3
                    Case New Version(3, 0, 1) To New Version(3, 0, 3)

                        ' This reader also reports through swContenitore whether the workstation
                        ' is a container, which picks the icon a few lines below.
                        swDatoValido = FunzioniTabelle.LeggiDescrizionePostazione301(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, swContenitore, descPostazione, SIDOrganizzazione_internal, _
                                                                                     SIDPostazioneDa_internal)

                        '3.0.5
                    Case Else

                        ' The newest reader also returns GUIDPostazione. On this departure side
                        ' the icon is still chosen from swContenitore, which no reader has changed
                        ' at this point and is therefore false.
                        swDatoValido = FunzioniTabelle.LeggiDescrizionePostazione350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, GUIDPostazione, descPostazione, SIDOrganizzazione_internal, _
                                                                                     SIDPostazioneDa_internal)

                End Select

                If swDatoValido Then

                    ' Container workstations get their own departure icon, but only when the
                    ' 3.0.1–3.0.3 reader set the flag.
                    If Not swContenitore Then

                        cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_POSTAZIONE_DA)

                    Else

                        cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_POSTAZIONE_CONTENITORE_DA)

                    End If

                    cellaControllo.Style.ForeColor = System.Drawing.Color.Black

                Else

                    ' Failure icon is the same for all three schema versions.
                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

                ' Text and regular font are applied once after the version switch, for every
                ' branch.
                cellaControllo.Testo = descPostazione

                cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            Else

                ' Load/unload marker for the departure workstation column. The tested identifier
                ' here is the same workstation this cell would otherwise describe.
                If SIDPostazioneDa_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    cellaControllo.Testo = My.Resources.Carico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Green

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    cellaControllo.Testo = My.Resources.Scarico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

            End If

        End If
        '/PostazioneDa

        'AreaA
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_AREA_A).SwMostraColonna Then

            ' Arrival area cell. The arrival side mirrors the departure side, but uses the A
            ' fields throughout.
            cellaControllo = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_AREA_A).NomeColonna)).Index, indicePerInserimento)

            ' A GUID_SISTEMA arrival area marks hardware leaving the location tree, and the
            ' arrival cells then show load or unload instead of locations.
            If SIDAreaA_internal <> ModuloInizio.GUID_SISTEMA Then

                descPostazione = ""
                ' Same area reader as the departure side, called with the arrival area.
                swDatoValido = FunzioniTabelle.LeggiDescrizioneArea(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, descPostazione, SIDOrganizzazione_internal, _
                                                                    SIDAreaA_internal)

                If swDatoValido Then

                    ' Arrival area icon on success; the forbidden-area icon is shared with the
                    ' departure side.
                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_AREA_A)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Black

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA_VIETATA)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

                cellaControllo.Testo = descPostazione

                cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            Else

                ' On the arrival side the load/unload choice is keyed on the arrival workstation.
                ' The two sides can therefore show different markers for the same row.
                If SIDPostazioneA_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    cellaControllo.Testo = My.Resources.Carico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Green

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    cellaControllo.Testo = My.Resources.Scarico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

            End If

        End If
        '/AreaA

        'SitoA
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_SITO_A).SwMostraColonna Then

            ' Arrival site cell.
            cellaControllo = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_SITO_A).NomeColonna)).Index, indicePerInserimento)

            ' Gated on the arrival area, matching the departure rule.
            If SIDAreaA_internal <> ModuloInizio.GUID_SISTEMA Then

                descPostazione = ""
                ' Arrival site resolved within organization and arrival area.
                swDatoValido = FunzioniTabelle.LeggiDescrizioneSito(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, descPostazione, SIDOrganizzazione_internal, SIDAreaA_internal, _
                                                                    SIDSitoA_internal)

                If swDatoValido Then

                    ' Arrival site icon on success.
                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_SITO_A)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Black

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO_VIETATO)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

                cellaControllo.Testo = descPostazione

                cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            Else

                ' Load/unload marker keyed on the arrival workstation.
                If SIDPostazioneA_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    cellaControllo.Testo = My.Resources.Carico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Green

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    cellaControllo.Testo = My.Resources.Scarico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

            End If

        End If
        '/SitoA

        'BuildingA
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_BUILDING_A).SwMostraColonna Then

            ' Arrival building cell.
            cellaControllo = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_BUILDING_A).NomeColonna)).Index, indicePerInserimento)

            If SIDAreaA_internal <> ModuloInizio.GUID_SISTEMA Then

                descPostazione = ""
                ' Arrival building lookup with the arrival parent chain.
                swDatoValido = FunzioniTabelle.LeggiDescrizioneBuilding(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, descPostazione, SIDOrganizzazione_internal, SIDAreaA_internal, _
                                                                        SIDSitoA_internal, SIDBuildingA_internal)

                If swDatoValido Then

                    ' Arrival building icon on success; otherwise the shared forbidden-building
                    ' icon.
                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_BUILDING_A)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Black

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

                cellaControllo.Testo = descPostazione

                cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            Else

                ' Load/unload marker for the arrival building column.
                If SIDPostazioneA_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    cellaControllo.Testo = My.Resources.Carico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Green

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    cellaControllo.Testo = My.Resources.Scarico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

            End If

        End If
        '/BuildingA

        'PianoA
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_PIANO_A).SwMostraColonna Then

            ' Arrival floor cell.
            cellaControllo = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_PIANO_A).NomeColonna)).Index, indicePerInserimento)

            If SIDAreaA_internal <> ModuloInizio.GUID_SISTEMA Then

                descPostazione = ""
                ' Arrival floor lookup through organization, area, site and building.
                swDatoValido = FunzioniTabelle.LeggiDescrizionePiano(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, descPostazione, SIDOrganizzazione_internal, SIDAreaA_internal, _
                                                                     SIDSitoA_internal, SIDBuildingA_internal, SIDPianoA_internal)

                If swDatoValido Then

                    ' Arrival floor icon on success; otherwise the shared forbidden-floor icon.
                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_PIANO_A)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Black

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO_VIETATO)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

                cellaControllo.Testo = descPostazione

                cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            Else

                ' Load/unload marker for the arrival floor column.
                If SIDPostazioneA_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    cellaControllo.Testo = My.Resources.Carico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Green

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    cellaControllo.Testo = My.Resources.Scarico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

            End If

        End If
        '/PianoA

        'RoomA
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ROOM_A).SwMostraColonna Then

            ' Arrival room cell.
            cellaControllo = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ROOM_A).NomeColonna)).Index, indicePerInserimento)

            If SIDAreaA_internal <> ModuloInizio.GUID_SISTEMA Then

                descPostazione = ""
                ' Arrival room lookup takes the full arrival chain plus the room, six identifiers
                ' in all.
                swDatoValido = FunzioniTabelle.LeggiDescrizioneRoom(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, descPostazione, SIDOrganizzazione_internal, SIDAreaA_internal, _
                                                                    SIDSitoA_internal, SIDBuildingA_internal, SIDPianoA_internal, SIDRoomA_internal)

                If swDatoValido Then

                    ' Arrival room icon on success; otherwise the shared forbidden-room icon.
                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_ROOM_A)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Black

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM_VIETATA)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

                cellaControllo.Testo = descPostazione

                cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            Else

                ' Load/unload marker for the arrival room column.
                If SIDPostazioneA_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    cellaControllo.Testo = My.Resources.Carico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Green

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    cellaControllo.Testo = My.Resources.Scarico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

            End If

        End If
        '/RoomA

        'PostazioneA
        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_POSTAZIONE_A).SwMostraColonna Then

            ' Arrival workstation cell. Unlike the departure side, each version branch sets its
            ' own colour and icon inside the switch.
            cellaControllo = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_POSTAZIONE_A).NomeColonna)).Index, indicePerInserimento)

            If SIDAreaA_internal <> ModuloInizio.GUID_SISTEMA Then

                descPostazione = ""

                ' Same version split as the departure workstation: 3.0.0 and below, 3.0.1 through
                ' 3.0.3, and everything above.
                Select Case VersioneDataBase_internal

                    '2.5.0
                    Case Is <= New Version(3, 0, 0)

                        ' The oldest reader gives no container flag, so the plain arrival
                        ' workstation icon is used whenever the lookup succeeds.
                        swDatoValido = FunzioniTabelle.LeggiDescrizionePostazione250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, descPostazione, SIDOrganizzazione_internal, _
                                                                                     SIDPostazioneA_internal)

                        If swDatoValido Then

                            cellaControllo.Style.ForeColor = System.Drawing.Color.Black
                            cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_POSTAZIONE_A)

                        Else

                            cellaControllo.Style.ForeColor = System.Drawing.Color.Red
                            cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)

                        End If

                        '3.0.1, 3.0.2, 3.0.3
                    Case New Version(3, 0, 1) To New Version(3, 0, 3)

                        ' Writes swContenitore again, so the value left by the departure block is
                        ' replaced before it is read below.
                        swDatoValido = FunzioniTabelle.LeggiDescrizionePostazione301(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, swContenitore, descPostazione, SIDOrganizzazione_internal, _
                                                                                     SIDPostazioneA_internal)


                        If swDatoValido Then

                            cellaControllo.Style.ForeColor = System.Drawing.Color.Black

                            ' Chooses the container arrival icon only when the 3.0.1–3.0.3 reader
                            ' reported a container.
                            If Not swContenitore Then

                                cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_POSTAZIONE_A)

                            Else

                                cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TRASFERIMENTI_POSTAZIONE_CONTENITORE_A)

                            End If

                        Else

                            cellaControllo.Style.ForeColor = System.Drawing.Color.Red
                            cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)

                        End If

                        '3.0.5
                    Case Else

                        ' Fills GUIDPostazione for the arrival workstation, and the icon is
                        ' derived from it just below.
                        swDatoValido = FunzioniTabelle.LeggiDescrizionePostazione350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, GUIDPostazione, descPostazione, _
                                                                                     SIDOrganizzazione_internal, SIDPostazioneA_internal)


                        If swDatoValido Then

                            cellaControllo.Style.ForeColor = System.Drawing.Color.Black

                            ' CodiceIconaDinamicaPerSIDTipoPostazione turns the returned
                            ' GUIDPostazione into a key into ImageListDinamica. The icon can
                            ' therefore differ per workstation, not just between the plain and
                            ' container icons.
                            cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, _
                                                                                                                                                     SIDOrganizzazione_internal, GUIDPostazione))

                        Else

                            ' A failed lookup uses the forbidden workstation icon whatever the
                            ' schema version.
                            cellaControllo.Style.ForeColor = System.Drawing.Color.Red
                            cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)

                        End If

                End Select

                ' Shared by all three version branches, so the description appears with whichever
                ' icon the branch chose.
                cellaControllo.Testo = descPostazione

                cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

            Else

                ' Load/unload marker for the arrival workstation column when the arrival area is
                ' GUID_SISTEMA.
                If SIDPostazioneA_internal = ModuloInizio.GUID_POSTAZIONE_CARICO Then

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                    cellaControllo.Testo = My.Resources.Carico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Green

                Else

                    cellaControllo.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                    cellaControllo.Testo = My.Resources.Scarico

                    cellaControllo.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    cellaControllo.Style.ForeColor = System.Drawing.Color.Red

                End If

            End If

        End If
        '/PostazioneA

        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.CAUSALE_TRASFERIMENTO).SwMostraColonna Then

            ' The transfer reason is written as a plain cell value, with no icon or styling.
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.CAUSALE_TRASFERIMENTO).NomeColonna)).Index, indicePerInserimento).Value = CausaleTrasferimento_internal

        End If

        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.LOGIN_OPERATORE_MODIFICA).SwMostraColonna Then

            ' The operator login is written unchanged as the cell value.
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, indicePerInserimento).Value = LoginOperatoreModifica_internal

        End If

        If TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DATA_MODIFICA).SwMostraColonna Then

            ' DATA_DUMMY means no modification date, and in that case the cell is left empty
            ' instead of showing the placeholder date.
            If DataModifica_internal <> ModuloInizio.DATA_DUMMY Then GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiHardware_internal(IndiceColonnaTabellaTrasferimentiHardware.DATA_MODIFICA).NomeColonna)).Index, indicePerInserimento).Value = DataModifica_internal

        End If

        ' Resizes columns only if the new row is within, or one row past, the visible block.
        ' Example: with row 10 first displayed and 20 rows fully shown, indices up to 30 trigger
        ' the resize and index 31 does not. Rows added far below the view therefore don't cause a
        ' full column resize.
        If indicePerInserimento <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then

            ' Resizes every column to fit its content, including the text just written, so newly
            ' visible descriptions are not cut off.
            GrigliaDatiVB.AutoResizeColumns()

        End If

    End Sub

End Class
