' Builds the pieces of a hardware search query for this form, from the search fields the user
' filled in. It sets the FROM clause, the join chain and the WHERE clause in the form's shared
' query-string fields, which other code then combines and runs. Each criterion becomes one
' condition. The connector between conditions comes from that criterion's combo box, and the
' optional scope filter in StringaSQLAmbitoOggettoHardware is ANDed on at the end.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class FormRicercaElementi351
    Inherits System.Windows.Forms.Form

#Region "Variabili di entrata/uscita"

#End Region

    ''' <summary>
    ''' Must run after the *_internal criteria fields have been loaded. If every criterion is unset,
    ''' StringaWhereSQL_internal is not assigned here and keeps whatever value it held before the
    ''' call.
    ''' </summary>
    Private Sub CompilaStringheQueryOggettoHardware()
        ' Collects the conditions in order. It stays empty until the first set criterion, and that
        ' emptiness is how each later block decides whether it needs a leading connector.
        Dim StringaWhereSQLPart As String = ""
        ' Hardware searches use a single FROM clause, so both fallback levels are cleared. This
        ' stops values left over from another object type's search from being reused.
        StringaFromSQL_internal = " from Hardware"
        StringaFromSQLFallBackPrimoLivello_internal = ""
        StringaFromSQLFallBackSecondoLivello_internal = ""

        ' These are inner joins, so a hardware row appears only if it has a matching organization
        ' and a matching workstation. The workstation match uses both keys, organization and
        ' workstation ID.
        StringaJoinSQL_internal = " inner join Organizzazioni"
        StringaJoinSQL_internal &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        StringaJoinSQL_internal &= " inner join Postazioni"
        StringaJoinSQL_internal &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        StringaJoinSQL_internal &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
        ' The part number belongs to the model, so its table is joined when that criterion is given.
        If PartNumber_internal <> "" Then
            ' ModelliHardware is matched on the full four-part key (organization, type,
            ' manufacturer, model), so each hardware row pairs with at most its own model row,
            ' provided that key is unique.
            StringaJoinSQL_internal &= " inner join ModelliHardware"
            StringaJoinSQL_internal &= "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            StringaJoinSQL_internal &= "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            StringaJoinSQL_internal &= "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            StringaJoinSQL_internal &= "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)"
        End If
        ' The join fallbacks are cleared for the same reason as the FROM fallbacks above.
        StringaJoinSQLFallBackPrimoLivello_internal = ""
        StringaJoinSQLFallBackSecondoLivello_internal = ""


        ' This list names the same seventeen criteria that are tested one by one below. Whenever
        ' this branch is entered, at least one condition is appended, so StringaWhereSQLPart is
        ' never empty when the WHERE clause is assembled.
        If DescrizioneHardware_internal <> "" _
          Or SerialNumber_internal <> "" _
          Or SerialNumber2_internal <> "" _
          Or Matricola_internal <> "" _
          Or DominioWorkgroup_internal <> "" _
          Or NumeroBolla_internal <> "" _
          Or DataBolla_internal <> DATA_DUMMY _
          Or NomeNetBIOS_internal <> "" _
          Or Note_internal <> "" _
          Or PartNumber_internal <> "" _
          Or UUID_internal <> GUID_NULLO _
          Or IMEI_internal <> "" _
          Or IMEI2_internal <> "" _
          Or PUK_internal <> "" _
          Or MSISDN_internal <> "" _
          Or MACAddress_internal <> "" _
          Or IPAddress_internal <> "" Then


            ' NomeNetBIOS is tested first, so it never follows another condition and needs no
            ' connector combo. Text criteria become substring matches, with the value placed
            ' between % wildcards after passing through FormattaStringaPerQuerySQL.
            If NomeNetBIOS_internal <> "" Then
                StringaWhereSQLPart &= " NomeNetBIOS like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(NomeNetBIOS_internal) & "%'"
            End If

            ' Every block from here follows one pattern. If conditions already exist, the combo
            ' box's SelectedItem text is placed before the new condition to join it to the earlier
            ' ones. Otherwise the condition is appended alone.
            If DominioWorkgroup_internal <> "" Then
                If StringaWhereSQLPart <> "" Then
                    ' Worked example: with NomeNetBIOS empty, DominioWorkgroup "X" and
                    ' SerialNumber "Y", the part becomes " DominioWorkGroup like '%X%'", then the
                    ' serial-number combo's text, then " SerialNumber like '%Y%'". The domain
                    ' combo is not used because domain was the first condition.
                    StringaWhereSQLPart &= ComboBoxTipoRicercaDominioWorkGroup.SelectedItem & " DominioWorkGroup like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(DominioWorkgroup_internal) & "%'"
                Else
                    StringaWhereSQLPart &= " DominioWorkGroup like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(DominioWorkgroup_internal) & "%'"
                End If
            End If

            If SerialNumber_internal <> "" Then
                If StringaWhereSQLPart <> "" Then
                    StringaWhereSQLPart &= ComboBoxTipoRicercaSerialNumber.SelectedItem & " SerialNumber like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(SerialNumber_internal) & "%'"
                Else
                    StringaWhereSQLPart &= " SerialNumber like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(SerialNumber_internal) & "%'"
                End If
            End If

            If SerialNumber2_internal <> "" Then
                If StringaWhereSQLPart <> "" Then
                    StringaWhereSQLPart &= ComboBoxTipoRicercaSerialNumber2.SelectedItem & " SerialNumber2 like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(SerialNumber2_internal) & "%'"
                Else
                    StringaWhereSQLPart &= " SerialNumber2 like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(SerialNumber2_internal) & "%'"
                End If
            End If

            If Matricola_internal <> "" Then
                If StringaWhereSQLPart <> "" Then
                    StringaWhereSQLPart &= ComboBoxTipoRicercaMatricola.SelectedItem & " Matricola like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(Matricola_internal) & "%'"
                Else
                    StringaWhereSQLPart &= " Matricola like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(Matricola_internal) & "%'"
                End If
            End If

            If NumeroBolla_internal <> "" Then
                If StringaWhereSQLPart <> "" Then
                    StringaWhereSQLPart &= ComboBoxTipoRicercaNumeroBolla.SelectedItem & " NumeroBolla like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(NumeroBolla_internal) & "%'"
                Else
                    StringaWhereSQLPart &= " NumeroBolla like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(NumeroBolla_internal) & "%'"
                End If
            End If

            ' DATA_DUMMY marks the date as not entered. Unlike text criteria, the date is an exact
            ' equality, with the value produced by TimeToString.
            If DataBolla_internal <> DATA_DUMMY Then
                If StringaWhereSQLPart <> "" Then
                    StringaWhereSQLPart &= ComboBoxTipoRicercaDataBolla.SelectedItem & " DataBolla = " & LogiXSP_internal.TimeToString(DataBolla_internal)
                Else
                    StringaWhereSQLPart &= " DataBolla = " & LogiXSP_internal.TimeToString(DataBolla_internal)
                End If
            End If

            If DescrizioneHardware_internal <> "" Then
                If StringaWhereSQLPart <> "" Then
                    StringaWhereSQLPart &= ComboBoxTipoRicercaDescrizioneHardware.SelectedItem & " DescrizioneHardware like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(DescrizioneHardware_internal) & "%'"
                Else
                    StringaWhereSQLPart &= " DescrizioneHardware like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(DescrizioneHardware_internal) & "%'"
                End If
            End If

            If Note_internal <> "" Then
                If StringaWhereSQLPart <> "" Then
                    StringaWhereSQLPart &= ComboBoxTipoRicercaNote.SelectedItem & " Note like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(Note_internal) & "%'"
                Else
                    StringaWhereSQLPart &= " Note like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(Note_internal) & "%'"
                End If
            End If

            ' The column is qualified with ModelliHardware. It is only valid because the same
            ' PartNumber_internal test above added that join.
            If PartNumber_internal <> "" Then
                If StringaWhereSQLPart <> "" Then
                    StringaWhereSQLPart &= ComboBoxTipoRicercaPartNumber.SelectedItem & " ModelliHardware.PartNumber like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(PartNumber_internal) & "%'"
                Else
                    StringaWhereSQLPart &= " ModelliHardware.PartNumber like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(PartNumber_internal) & "%'"
                End If
            End If

            ' GUID_NULLO marks the UUID as not entered. The UUID is compared for exact equality as
            ' a quoted string, with no wildcards.
            If UUID_internal <> GUID_NULLO Then
                If StringaWhereSQLPart <> "" Then
                    StringaWhereSQLPart &= ComboBoxTipoRicercaUUID.SelectedItem & " UUID = '" & UUID_internal.ToString & "'"
                Else
                    StringaWhereSQLPart &= " UUID = '" & UUID_internal.ToString & "'"
                End If
            End If

            If IMEI_internal <> "" Then
                If StringaWhereSQLPart <> "" Then
                    StringaWhereSQLPart &= ComboBoxTipoRicercaIMEI.SelectedItem & " IMEI like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(IMEI_internal) & "%'"
                Else
                    StringaWhereSQLPart &= " IMEI like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(IMEI_internal) & "%'"
                End If
            End If

            If IMEI2_internal <> "" Then
                If StringaWhereSQLPart <> "" Then
                    StringaWhereSQLPart &= ComboBoxTipoRicercaIMEI2.SelectedItem & " IMEI2 like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(IMEI2_internal) & "%'"
                Else
                    StringaWhereSQLPart &= " IMEI2 like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(IMEI2_internal) & "%'"
                End If
            End If

            If PUK_internal <> "" Then
                If StringaWhereSQLPart <> "" Then
                    StringaWhereSQLPart &= ComboBoxTipoRicercaPUK.SelectedItem & " PUK like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(PUK_internal) & "%'"
                Else
                    StringaWhereSQLPart &= " PUK like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(PUK_internal) & "%'"
                End If
            End If

            If MSISDN_internal <> "" Then
                If StringaWhereSQLPart <> "" Then
                    StringaWhereSQLPart &= ComboBoxTipoRicercaMSISDN.SelectedItem & " MSISDN like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(MSISDN_internal) & "%'"
                Else
                    StringaWhereSQLPart &= " MSISDN like '%" & LogiXSP_internal.FormattaStringaPerQuerySQL(MSISDN_internal) & "%'"
                End If
            End If

            ' The MAC address is not compared against a Hardware column. Instead, a database
            ' scalar function receives the row's organization and hardware IDs plus the formatted
            ' text, and the row is kept when the function returns 1. The value is passed without %
            ' wildcards.
            If MACAddress_internal <> "" Then
                If StringaWhereSQLPart <> "" Then
                    StringaWhereSQLPart &= ComboBoxTipoRicercaMACAddress.SelectedItem & " dbo.FNOggettoHardwareConMACAddress(Hardware.SIDOrganizzazione, Hardware.SIDHardware, '" & LogiXSP_internal.FormattaStringaPerQuerySQL(MACAddress_internal) & "') = 1"
                Else
                    StringaWhereSQLPart &= "  dbo.FNOggettoHardwareConMACAddress(Hardware.SIDOrganizzazione, Hardware.SIDHardware, '" & LogiXSP_internal.FormattaStringaPerQuerySQL(MACAddress_internal) & "') = 1"
                End If
            End If

            ' The IP address uses the same approach as MAC, calling its own database function with
            ' the same arguments and the same "= 1" test.
            If IPAddress_internal <> "" Then
                If StringaWhereSQLPart <> "" Then
                    StringaWhereSQLPart &= ComboBoxTipoRicercaIPAddress.SelectedItem & " dbo.FNOggettoHardwareConIPAddress(Hardware.SIDOrganizzazione, Hardware.SIDHardware, '" & LogiXSP_internal.FormattaStringaPerQuerySQL(IPAddress_internal) & "') = 1"
                Else
                    StringaWhereSQLPart &= "  dbo.FNOggettoHardwareConIPAddress(Hardware.SIDOrganizzazione, Hardware.SIDHardware, '" & LogiXSP_internal.FormattaStringaPerQuerySQL(IPAddress_internal) & "') = 1"
                End If
            End If

            ' The scope condition is trimmed, and if it is blank after trimming, no extra filter
            ' is added.
            If StringaSQLAmbitoOggettoHardware.Trim <> "" Then
                ' Both sides are parenthesised because AND binds tighter than OR. If a connector
                ' were " or ", then "a or b and scope" would apply the scope only to b. The
                ' parentheses make every match respect the scope.
                StringaWhereSQL_internal = " where (" & StringaWhereSQLPart & ") and (" & StringaSQLAmbitoOggettoHardware.Trim & ")"
            Else
                ' Without a scope, the collected conditions form the whole WHERE clause.
                ' StringaWhereSQLPart already starts with a space or connector text, so it follows
                ' " where " directly.
                StringaWhereSQL_internal = " where " & StringaWhereSQLPart
            End If
        End If
    End Sub

End Class
