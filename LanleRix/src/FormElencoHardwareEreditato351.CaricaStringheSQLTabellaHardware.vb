' Builds the SQL fragments for the hardware list grid: a record-count head, a select list and an
' order clause, all held in shared fields of the form. The select list starts with organization
' and hardware identifiers and then grows with one or more fields for each visible grid column,
' visited in display order. Groups of related columns share source fields, so local flags make
' each group's fields go in only once. Nothing is run here, and no from or where text is produced.
Imports LogX.ModuloGenerale.StoredProcedures
Imports System.Data.SqlClient
Imports LogX.Struttura
Imports LogX.DBM


Partial Public Class FormElencoHardwareEreditato351
    Inherits FormElencoHardwareEreditatoGenerico

#Region "Enumerazioni - Structures - Variabili e Costanti Pubbliche"

#End Region

#Region "Funzioni Pubbliche"

    ''' <summary>
    ''' Rebuilds StringaCountSQL_internal, StringaQuerySQL_internal and StringaOrderSQL_internal
    ''' from the current column layout. The first assignments use = rather than &amp;=, so calling
    ''' the method again after the user shows, hides or reorders columns starts from a fresh select
    ''' list instead of piling fields onto the old one.
    ''' </summary>
    Public Sub CaricaStringheSQLTabellaHardware()
        ' Loop position in display order, from PRIMA_COLONNA to ULTIMA_COLONNA. It is not the
        ' column's identity, which is read from the column object's own IndiceColonna.
        Dim IndiceColonna As Integer
        ' Each Sw flag below guards one group of grid columns that are fed by the same source
        ' fields. All start True and go False the first time any member of the group is met. Later
        ' members of that group then add nothing, so no field is selected twice.
        Dim SwOperatoreModifica As Boolean = True
        Dim SwLineaTipologia As Boolean = True
        Dim SwPostazione As Boolean = True
        Dim SwCentriCosto As Boolean = True
        Dim SwContratto As Boolean = True
        Dim SwGruppoSupporto As Boolean = True
        Dim SwOperatoreCreazione As Boolean = True

        ' With distinct on, the count has to measure distinct hardware ids, not raw rows. If the
        ' two were out of step, the record count would disagree with the number of rows the
        ' distinct query returns.
        If SwSelectWithDistinct_internal Then
            ' count(distinct Hardware.SIDHardware) counts each hardware id once, however many rows
            ' the same id would produce.
            StringaCountSQL_internal = "Select count(distinct Hardware.SIDHardware) as NumeroRecord"
            ' Organization id, organization description and hardware id are always selected. They
            ' come first and appear whatever the column layout.
            StringaQuerySQL_internal = "select distinct Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, Hardware.SIDHardware"
        Else
            ' Without distinct, every row counts, so count(*) matches the row total of the plain
            ' select.
            StringaCountSQL_internal = "Select count(*) as NumeroRecord"
            StringaQuerySQL_internal = "select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, Hardware.SIDHardware"
        End If

        ' Sorting is fixed on organization description. It does not follow the column order or
        ' visibility chosen in the grid.
        StringaOrderSQL_internal = " order by Organizzazioni.DescrizioneOrganizzazione"

        ' Iterates display positions, so the fields are added in the order the columns appear. A
        ' grouped column's fields land where the first visible member of its group sits.
        For IndiceColonna = TabellaHardware_internal.PRIMA_COLONNA To TabellaHardware_internal.ULTIMA_COLONNA
            ' Empty display slots hold Nothing and are passed over, so gaps in the ordering add
            ' nothing.
            If TabellaHardware_internal.ColonnaPerOrdine(IndiceColonna) IsNot Nothing Then

                ' Hidden columns add no fields, which keeps the select list as short as the
                ' visible grid.
                If TabellaHardware_internal.ColonnaPerOrdine(IndiceColonna).SwMostraColonna Then
                    ' Any column index not listed in a Case falls through the Select with nothing
                    ' added, and the loop moves on.
                    Select Case TabellaHardware_internal.ColonnaPerOrdine(IndiceColonna).IndiceColonna

                        ' The organization description is already in the fixed select head, so
                        ' adding it again would duplicate the field.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE
                            Continue For

                        ' Every location level, from area down to workstation, is fed by the
                        ' single SIDPostazione field. Example: with Sito at position 3 and Piano
                        ' at position 7 both visible, ", Hardware.SIDPostazione" is appended at
                        ' position 3 and skipped at 7.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_AREA, IndiceColonnaTabellaHardware.DESCRIZIONE_SITO, IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING, IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO, IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM, IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE
                            ' The flag is checked before it is cleared, so only the first visible
                            ' member of the group writes anything.
                            If Not SwPostazione Then Continue For
                            SwPostazione = False
                            StringaQuerySQL_internal &= ", Hardware.SIDPostazione"
                            Continue For

                        ' Type, producer, model and part number share one group. The first visible
                        ' member brings in all three hardware classification ids together, even if
                        ' only one of those columns is shown.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE, IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE, IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE, IndiceColonnaTabellaHardware.PART_NUMBER
                            If Not SwLineaTipologia Then Continue For
                            SwLineaTipologia = False
                            StringaQuerySQL_internal &= ", Hardware.SIDTipoHardware"
                            StringaQuerySQL_internal &= ", Hardware.SIDProduttoreHardware"
                            StringaQuerySQL_internal &= ", Hardware.SIDModelloHardware"
                            Continue For

                        ' Cost centre, sub cost centre and sub-sub cost centre columns are served
                        ' as a unit. All three ids are selected on the first match.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO, IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO, IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO
                            If Not SwCentriCosto Then Continue For
                            SwCentriCosto = False
                            StringaQuerySQL_internal &= ", Hardware.SIDCentroCosto"
                            StringaQuerySQL_internal &= ", Hardware.SIDCentroSubCosto"
                            StringaQuerySQL_internal &= ", Hardware.SIDCentroSubSubCosto"
                            Continue For


                        ' Contract, priority, coverage and support supplier form one group. Four
                        ' id fields are appended on the first match, and none on later matches.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO, IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA, IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA, IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_SUPPORTO
                            If Not SwContratto Then Continue For
                            SwContratto = False
                            StringaQuerySQL_internal &= ", Hardware.SIDFornitoreSupporto"
                            StringaQuerySQL_internal &= ", Hardware.SIDContratto"
                            StringaQuerySQL_internal &= ", Hardware.SIDPriorità"
                            StringaQuerySQL_internal &= ", Hardware.SIDCopertura"
                            Continue For

                        ' The purchase supplier stands alone, unlike the support supplier grouped
                        ' above, so it carries no flag and adds only its own id.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO
                            StringaQuerySQL_internal &= ", Hardware.SIDFornitoreAcquisto"
                            Continue For

                        ' The support group and its first and second level types are selected
                        ' together as three ids on the first visible member.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO, IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO, IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO
                            If Not SwGruppoSupporto Then Continue For
                            SwGruppoSupporto = False
                            StringaQuerySQL_internal &= ", Hardware.SIDTipoGruppoSupporto1"
                            StringaQuerySQL_internal &= ", Hardware.SIDTipoGruppoSupporto2"
                            StringaQuerySQL_internal &= ", Hardware.SIDGruppoSupporto"
                            Continue For

                        ' From here, most single columns map one-to-one to a Hardware field of
                        ' similar name, with no flag.
                        Case IndiceColonnaTabellaHardware.NUMERO_BOLLA
                            StringaQuerySQL_internal &= ", Hardware.NumeroBolla"
                            Continue For

                        Case IndiceColonnaTabellaHardware.DATA_BOLLA
                            StringaQuerySQL_internal &= ", Hardware.DataBolla"
                            Continue For

                        Case IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA
                            StringaQuerySQL_internal &= ", Hardware.DataDecorrenzaGaranzia"
                            Continue For

                        Case IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI
                            StringaQuerySQL_internal &= ", Hardware.DurataGaranziaMesi"
                            Continue For

                        ' The warranty expiry date is not a stored column here. It is computed per
                        ' row by the database function from the organization and hardware ids.
                        Case IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA
                            ' The alias gives the computed value the name DataScadenzaGaranzia in
                            ' the result set, since an unaliased function call would otherwise
                            ' have no column name.
                            StringaQuerySQL_internal &= ", dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia"
                            Continue For

                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE
                            StringaQuerySQL_internal &= ", Hardware.DescrizioneHardware"
                            Continue For

                        Case IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO
                            StringaQuerySQL_internal &= ", Hardware.DataUltimoAggiornamentoAutomatico"
                            Continue For

                        Case IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO
                            StringaQuerySQL_internal &= ", Hardware.AttivaAggiornamentoAutomatico"
                            Continue For

                        Case IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA
                            StringaQuerySQL_internal &= ", Hardware.AttivaAssistenza"
                            Continue For

                        Case IndiceColonnaTabellaHardware.NOME_NETBIOS
                            StringaQuerySQL_internal &= ", Hardware.NomeNetBIOS"
                            Continue For

                        Case IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN
                            StringaQuerySQL_internal &= ", Hardware.DataUltimaLogin"
                            Continue For

                        Case IndiceColonnaTabellaHardware.LOGIN_UTENTE
                            StringaQuerySQL_internal &= ", Hardware.LoginUtente"
                            Continue For

                        Case IndiceColonnaTabellaHardware.NOME_UTENTE
                            StringaQuerySQL_internal &= ", Hardware.NomeUtente"
                            Continue For

                        Case IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP
                            StringaQuerySQL_internal &= ", Hardware.DominioWorkgroup"
                            Continue For

                        Case IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO
                            StringaQuerySQL_internal &= ", Hardware.NomeSistemaOperativo"
                            Continue For

                        Case IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO
                            StringaQuerySQL_internal &= ", Hardware.VersioneSistemaOperativo"
                            Continue For

                        Case IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO
                            StringaQuerySQL_internal &= ", Hardware.ServicePackSistemaOperativo"
                            Continue For

                        Case IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO
                            StringaQuerySQL_internal &= ", Hardware.LinguaSistemaOperativo"
                            Continue For

                        Case IndiceColonnaTabellaHardware.RAM
                            StringaQuerySQL_internal &= ", Hardware.RAM"
                            Continue For

                        Case IndiceColonnaTabellaHardware.TIPO_CPU
                            StringaQuerySQL_internal &= ", Hardware.TipoCPU"
                            Continue For

                        Case IndiceColonnaTabellaHardware.NUMERO_CPU
                            StringaQuerySQL_internal &= ", Hardware.NumeroCPU"
                            Continue For

                        Case IndiceColonnaTabellaHardware.VELOCITA_CPU
                            ' The field name contains an accented character, so the text must
                            ' match the database column exactly, accent included.
                            StringaQuerySQL_internal &= ", Hardware.VelocitàCPU"
                            Continue For

                        Case IndiceColonnaTabellaHardware.MATRICOLA
                            StringaQuerySQL_internal &= ", Hardware.Matricola"
                            Continue For

                        Case IndiceColonnaTabellaHardware.SERIAL_NUMBER
                            StringaQuerySQL_internal &= ", Hardware.SerialNumber"
                            Continue For

                        Case IndiceColonnaTabellaHardware.VERSIONE_BIOS
                            StringaQuerySQL_internal &= ", Hardware.VersioneBIOS"
                            Continue For

                        Case IndiceColonnaTabellaHardware.DATA_BIOS
                            StringaQuerySQL_internal &= ", Hardware.DataBIOS"
                            Continue For

                        Case IndiceColonnaTabellaHardware.PASSWORD_BIOS
                            StringaQuerySQL_internal &= ", Hardware.PasswordBIOS"
                            Continue For

                        ' The modification date and modifying operator columns share one flag, so
                        ' both fields are appended once, whichever of the two is met first.
                        Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA, IndiceColonnaTabellaHardware.DATA_MODIFICA
                            If Not SwOperatoreModifica Then Continue For
                            SwOperatoreModifica = False
                            StringaQuerySQL_internal &= ", Hardware.DataModifica"
                            ' suser_sname turns the stored security identifier into a login name
                            ' on the server side. The alias gives the result the name
                            ' LoginOperatoreModifica.
                            StringaQuerySQL_internal &= ", suser_sname(Hardware.SIDOperatoreModifica) as LoginOperatoreModifica"
                            Continue For

                        Case IndiceColonnaTabellaHardware.NOTE
                            StringaQuerySQL_internal &= ", Hardware.Note"
                            Continue For

                        Case IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA
                            StringaQuerySQL_internal &= ", Hardware.MatricolaRilevata"
                            Continue For

                        Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO
                            StringaQuerySQL_internal &= ", Hardware.SerialNumberRilevato"
                            Continue For

                        Case IndiceColonnaTabellaHardware.UUID
                            StringaQuerySQL_internal &= ", Hardware.UUID"
                            Continue For

                        Case IndiceColonnaTabellaHardware.UUID_RILEVATO
                            StringaQuerySQL_internal &= ", Hardware.UUIDRilevato"
                            Continue For

                        ' This mirrors the modification pair for creation: one flag, and two
                        ' fields appended on the first match.
                        Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE, IndiceColonnaTabellaHardware.DATA_CREAZIONE
                            If Not SwOperatoreCreazione Then Continue For
                            SwOperatoreCreazione = False
                            StringaQuerySQL_internal &= ", Hardware.DataCreazione"
                            ' suser_sname again resolves the creating operator's security
                            ' identifier into a login name, aliased as LoginOperatoreCreazione.
                            StringaQuerySQL_internal &= ", suser_sname(Hardware.SIDOperatoreCreazione) as LoginOperatoreCreazione"
                            Continue For

                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA
                            StringaQuerySQL_internal &= ", Hardware.DescrizioneProduttoreRilevata"
                            Continue For

                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA
                            StringaQuerySQL_internal &= ", Hardware.DescrizioneModelloRilevata"
                            Continue For

                        Case IndiceColonnaTabellaHardware.IMEI
                            StringaQuerySQL_internal &= ", Hardware.IMEI"
                            Continue For

                        Case IndiceColonnaTabellaHardware.PUK
                            StringaQuerySQL_internal &= ", Hardware.PUK"
                            Continue For

                        Case IndiceColonnaTabellaHardware.MSISDN
                            StringaQuerySQL_internal &= ", Hardware.MSISDN"
                            Continue For

                        ' For each flag description column, the query selects the flag's id field,
                        ' not text. The matching note columns read their own Note fields.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG1_HARDWARE
                            StringaQuerySQL_internal &= ", Hardware.SIDFlag1Hardware"
                            Continue For

                        Case IndiceColonnaTabellaHardware.NOTE_FLAG1_HARDWARE
                            StringaQuerySQL_internal &= ", Hardware.NoteFlag1Hardware"
                            Continue For

                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG2_HARDWARE
                            StringaQuerySQL_internal &= ", Hardware.SIDFlag2Hardware"
                            Continue For

                        Case IndiceColonnaTabellaHardware.NOTE_FLAG2_HARDWARE
                            StringaQuerySQL_internal &= ", Hardware.NoteFlag2Hardware"
                            Continue For

                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG3_HARDWARE
                            StringaQuerySQL_internal &= ", Hardware.SIDFlag3Hardware"
                            Continue For

                        Case IndiceColonnaTabellaHardware.NOTE_FLAG3_HARDWARE
                            StringaQuerySQL_internal &= ", Hardware.NoteFlag3Hardware"
                            Continue For

                        Case IndiceColonnaTabellaHardware.EREDITA_PROPRIETARIO_DA_POSTAZIONE
                            StringaQuerySQL_internal &= ", Hardware.EreditaProprietarioDaPostazione"
                            Continue For

                        Case IndiceColonnaTabellaHardware.EREDITA_CENTRI_COSTO_DA_PROPRIETARIO
                            StringaQuerySQL_internal &= ", Hardware.EreditaCentriCostoDaProprietario"
                            Continue For

                        ' The owner workstation is selected as its own id field. It is separate
                        ' from the location group's SIDPostazione and is not covered by
                        ' SwPostazione.
                        Case IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE_PROPRIETARIO
                            StringaQuerySQL_internal &= ", Hardware.SIDPostazioneProprietario"
                            Continue For

                        Case IndiceColonnaTabellaHardware.NUMERO_CORE
                            StringaQuerySQL_internal &= ", Hardware.NumeroCore"
                            Continue For

                        Case IndiceColonnaTabellaHardware.NUMERO_VCPU
                            StringaQuerySQL_internal &= ", Hardware.NumeroVCPU"
                            Continue For

                        Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_2
                            StringaQuerySQL_internal &= ", Hardware.SerialNumber2"
                            Continue For

                        Case IndiceColonnaTabellaHardware.IMEI_2
                            StringaQuerySQL_internal &= ", Hardware.IMEI2"
                            Continue For

                        Case IndiceColonnaTabellaHardware.PIN
                            StringaQuerySQL_internal &= ", Hardware.PIN"
                            Continue For

                        ' The final Case appends the element expiry date. After the loop, the
                        ' select list holds every field the visible columns need, in display
                        ' order.
                        Case IndiceColonnaTabellaHardware.DATA_SCADENZA_ELEMENTO
                            StringaQuerySQL_internal &= ", Hardware.DataScadenzaElemento"
                            Continue For

                    End Select

                End If

            End If

        Next

    End Sub

#End Region

End Class
