' Builds the pieces of the hardware search query (FROM, JOIN and WHERE text) from the search
' criteria held in the form's *_internal fields, and stores them back into the form's string
' fields. It reads the criteria when it runs, so they must already be set by then. Hardware is
' always inner-joined to its organisation and workstation, and also to its model only when a part
' number is given. Each non-empty criterion becomes one condition, and the conditions are chained
' using the text of the matching combo box selection. The chain is then joined to the hardware
' scope clause.
Imports System.Data.SqlClient
Imports System.Windows.Forms.DataVisualization.Charting
Imports nsGestioneRegistro
Imports nsSistema
Imports LanleRix.GestoreComunicazione
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.GestoreIcone
Imports LanleRix.Laser
Imports LanleRix.StoredProcedures
Imports LanleRix.ConfigurazioneConnettore
Imports LanleRix.ModuliComuni
Imports LanleRix.Registro
Imports LanleRix.GestoreInvioRALBETO
Imports nsThread
Imports LanleRix.GestoreConnessioneRemota
Imports LanleRix.Forms

Partial Public Class FormRicercaElementi350
    Inherits Form



    Private Sub CompilaStringheQueryOggettoHardware()

        ' Collects the conditions in order. Each condition starts with a space, so it can follow "
        ' where " or a connector directly; an empty value means no condition has been added yet.
        Dim Filtro As String = ""

        'From
        StringaFromSQL_internal = " from Hardware"

        ' The hardware query uses no fallback FROM at either level, so both are cleared on every
        ' call rather than keeping text from an earlier build.
        StringaFromSQLFallBackPrimoLivello_internal = ""

        StringaFromSQLFallBackSecondoLivello_internal = ""

        'JOIN
        StringaJoinSQL_internal = " inner join Organizzazioni"
        ' These are inner joins, so a hardware row with no matching organisation or workstation
        ' row never appears in the results.
        StringaJoinSQL_internal &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        StringaJoinSQL_internal &= " inner join Postazioni"
        StringaJoinSQL_internal &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        StringaJoinSQL_internal &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
        ' The part number belongs to the model, so its table is joined when that criterion is given.
        If PartNumber_internal <> "" Then
            ' The join keys on the same test as the PartNumber condition below. That keeps the
            ' ModelliHardware reference in the WHERE text valid only when the table is joined.
            StringaJoinSQL_internal &= " inner join ModelliHardware"
            StringaJoinSQL_internal &= "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            StringaJoinSQL_internal &= "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            StringaJoinSQL_internal &= "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            StringaJoinSQL_internal &= "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)"
        End If

        ' As with FROM, the JOIN fallbacks are cleared for this query type.
        StringaJoinSQLFallBackPrimoLivello_internal = ""

        StringaJoinSQLFallBackSecondoLivello_internal = ""

        'WHERE
        If DescrizioneHardware_internal <> "" Or
            SerialNumber_internal <> "" Or
            SerialNumber2_internal <> "" Or
            Matricola_internal <> "" Or
            DominioWorkgroup_internal <> "" Or
            NumeroBolla_internal <> "" Or
            DataBolla_internal <> DATA_DUMMY Or
            NomeNetBIOS_internal <> "" Or
            Note_internal <> "" Or
            PartNumber_internal <> "" Or
            UUID_internal <> GUID_NULLO Or
            IMEI_internal <> "" Or
            IMEI2_internal <> "" Or
            PUK_internal <> "" Or
            MSISDN_internal <> "" Or
            MACAddress_internal <> "" Or
            IPAddress_internal <> "" Then

            ' The name condition is always the first one added, so it has no connector combo box.
            ' If no criterion is set, StringaWhereSQL_internal is not assigned at all and keeps
            ' its previous value.
            If NomeNetBIOS_internal <> "" Then
                Filtro &= " NomeNetBIOS like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(NomeNetBIOS_internal) & "%'"
            End If
            ' From here on, the selected item's text is placed before the condition as the
            ' connector whenever one is already present. Conditions are chained without
            ' parentheses, so SQL precedence applies. With connectors " or " then " and ", the
            ' text reads "A or B and C", which is evaluated as A or (B and C).
            If DominioWorkgroup_internal <> "" Then
                If Filtro <> "" Then
                    Filtro &= ComboBoxTipoRicercaDominioWorkGroup.SelectedItem & " DominioWorkGroup like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(DominioWorkgroup_internal) & "%'"
                Else
                    Filtro &= " DominioWorkGroup like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(DominioWorkgroup_internal) & "%'"
                End If
            End If

            ' Text criteria are passed through FormattaStringaPerQuerySQL and wrapped in %
            ' wildcards. This gives a contains-match: "AB1" finds "XAB12".
            If SerialNumber_internal <> "" Then
                If Filtro <> "" Then
                    Filtro &= ComboBoxTipoRicercaSerialNumber.SelectedItem & " SerialNumber like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(SerialNumber_internal) & "%'"
                Else
                    Filtro &= " SerialNumber like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(SerialNumber_internal) & "%'"
                End If
            End If

            ' The second serial number is matched separately from the first, with its own
            ' connector.
            If SerialNumber2_internal <> "" Then
                If Filtro <> "" Then
                    Filtro &= ComboBoxTipoRicercaSerialNumber2.SelectedItem & " SerialNumber2 like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(SerialNumber2_internal) & "%'"
                Else
                    Filtro &= " SerialNumber2 like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(SerialNumber2_internal) & "%'"
                End If
            End If

            If Matricola_internal <> "" Then
                If Filtro <> "" Then
                    Filtro &= ComboBoxTipoRicercaMatricola.SelectedItem & " Matricola like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(Matricola_internal) & "%'"
                Else
                    Filtro &= " Matricola like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(Matricola_internal) & "%'"
                End If
            End If

            ' Same contains-match pattern as the other text fields.
            If NumeroBolla_internal <> "" Then
                If Filtro <> "" Then
                    Filtro &= ComboBoxTipoRicercaNumeroBolla.SelectedItem & " NumeroBolla like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(NumeroBolla_internal) & "%'"
                Else
                    Filtro &= " NumeroBolla like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(NumeroBolla_internal) & "%'"
                End If
            End If

            ' The date is an exact equality test. The TimeToString result is appended without
            ' added quotes, so it must already form a complete SQL value. DATA_DUMMY marks "no
            ' date".
            If DataBolla_internal <> DATA_DUMMY Then
                If Filtro <> "" Then
                    Filtro &= ComboBoxTipoRicercaDataBolla.SelectedItem & " DataBolla = " & LogiXSP_internal.TimeToString(DataBolla_internal)
                Else
                    Filtro &= " DataBolla = " & LogiXSP_internal.TimeToString(DataBolla_internal)
                End If
            End If

            ' Same pattern, applied to the description.
            If DescrizioneHardware_internal <> "" Then
                If Filtro <> "" Then
                    Filtro &= ComboBoxTipoRicercaDescrizioneHardware.SelectedItem & " DescrizioneHardware like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(DescrizioneHardware_internal) & "%'"
                Else
                    Filtro &= " DescrizioneHardware like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(DescrizioneHardware_internal) & "%'"
                End If
            End If

            ' Same pattern, applied to the notes.
            If Note_internal <> "" Then
                If Filtro <> "" Then
                    Filtro &= ComboBoxTipoRicercaNote.SelectedItem & " Note like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(Note_internal) & "%'"
                Else
                    Filtro &= " Note like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(Note_internal) & "%'"
                End If
            End If

            If PartNumber_internal <> "" Then
                If Filtro <> "" Then
                    ' The column is qualified with ModelliHardware because the value lives on the
                    ' model row joined above.
                    Filtro &= ComboBoxTipoRicercaPartNumber.SelectedItem & " ModelliHardware.PartNumber like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(PartNumber_internal) & "%'"
                Else
                    Filtro &= " ModelliHardware.PartNumber like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(PartNumber_internal) & "%'"
                End If
            End If

            ' The UUID is matched exactly, as its ToString text in quotes, and GUID_NULLO means no
            ' criterion.
            If UUID_internal <> GUID_NULLO Then
                If Filtro <> "" Then
                    Filtro &= ComboBoxTipoRicercaUUID.SelectedItem & " UUID = '" & UUID_internal.ToString & "'"
                Else
                    Filtro &= " UUID = '" & UUID_internal.ToString & "'"
                End If
            End If

            ' IMEI, IMEI2, PUK and MSISDN all follow the same quoted contains-match pattern.
            If IMEI_internal <> "" Then
                If Filtro <> "" Then
                    Filtro &= ComboBoxTipoRicercaIMEI.SelectedItem & " IMEI like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(IMEI_internal) & "%'"
                Else
                    Filtro &= " IMEI like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(IMEI_internal) & "%'"
                End If
            End If

            If IMEI2_internal <> "" Then
                If Filtro <> "" Then
                    Filtro &= ComboBoxTipoRicercaIMEI2.SelectedItem & " IMEI2 like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(IMEI2_internal) & "%'"
                Else
                    Filtro &= " IMEI2 like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(IMEI2_internal) & "%'"
                End If
            End If

            If PUK_internal <> "" Then
                If Filtro <> "" Then
                    Filtro &= ComboBoxTipoRicercaPUK.SelectedItem & " PUK like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(PUK_internal) & "%'"
                Else
                    Filtro &= " PUK like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(PUK_internal) & "%'"
                End If
            End If

            If MSISDN_internal <> "" Then
                If Filtro <> "" Then
                    Filtro &= ComboBoxTipoRicercaMSISDN.SelectedItem & " MSISDN like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(MSISDN_internal) & "%'"
                Else
                    Filtro &= " MSISDN like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(MSISDN_internal) & "%'"
                End If
            End If

            ' The MAC address is not wrapped in wildcards. The match is left to the scalar
            ' function, which is called per hardware row with the organisation and hardware keys;
            ' the row qualifies when the function returns 1.
            If MACAddress_internal <> "" Then
                If Filtro <> "" Then
                    Filtro &= ComboBoxTipoRicercaMACAddress.SelectedItem & " dbo.FNOggettoHardwareConMACAddress(Hardware.SIDOrganizzazione, Hardware.SIDHardware, '" & LogiXSP_internal.FormattaStringaPerQuerySQL(MACAddress_internal) & "') = 1"
                Else
                    Filtro &= " " & " dbo.FNOggettoHardwareConMACAddress(Hardware.SIDOrganizzazione, Hardware.SIDHardware, '" & LogiXSP_internal.FormattaStringaPerQuerySQL(MACAddress_internal) & "') = 1"
                End If
            End If

            ' The IP address is tested the same way as the MAC address, through its own function.
            If IPAddress_internal <> "" Then
                If Filtro <> "" Then
                    Filtro &= ComboBoxTipoRicercaIPAddress.SelectedItem & " dbo.FNOggettoHardwareConIPAddress(Hardware.SIDOrganizzazione, Hardware.SIDHardware, '" & LogiXSP_internal.FormattaStringaPerQuerySQL(IPAddress_internal) & "') = 1"
                Else
                    Filtro &= " " & " dbo.FNOggettoHardwareConIPAddress(Hardware.SIDOrganizzazione, Hardware.SIDHardware, '" & LogiXSP_internal.FormattaStringaPerQuerySQL(IPAddress_internal) & "') = 1"
                End If
            End If

            ' When a scope clause exists, the whole filter is parenthesised, so the scope is ANDed
            ' with every chained condition. Without the parentheses, an "or" connector would let
            ' rows outside the scope through.
            If StringaSQLAmbitoOggettoHardware().Trim <> "" Then
                StringaWhereSQL_internal = " where (" & Filtro & ") and (" & StringaSQLAmbitoOggettoHardware().Trim & ")"
            Else
                ' When there is no scope clause, the filter is used as it stands.
                StringaWhereSQL_internal = " where " & Filtro
            End If

        End If

    End Sub

End Class
