' Loads the stored attributes of one hardware record for the form's current organisation into the
' form's HO_ fields, in two variants: the 250 variant reads thirty columns, and the 300 variant
' reads thirty-two by adding IPv6 and UUID. Each function first asks
' LetturaOggettiEValori.OggettoHardwarePresente whether the record exists, then opens a
' SqlConnection built by StoredProcedures.SP.StringaConnessione, runs a parameterised SELECT and
' copies the first row into fields by column position. When no row comes back, text fields get the
' hardware SID as text, dates get DATA_DUMMY and numbers zero; when opening or querying fails,
' text fields get the exception message instead. Both need NomeServer_internal,
' NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal and
' HO_SIDHardware_internal set before the call, and return False only when the open or the query
' execution threw.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures


Partial Public Class FormAnteprimaDiStampa
    Inherits System.Windows.Forms.Form


    '/--- PROPRIETA':  ----------------------------------------------------------------------------------------------------------------------------\


    '/--- Chiave Primaria: -----------------------------------------------------------\


    '/--- Dati Tabella Postazioni: ---------------------------------------------------\


    '/--- Dati Tabella Hardware: ------------------------------------------------------\

    '\------------------------------------------------------------------------------------------------------------------------------------------/


    '/--- METODI:  --------------------------------------------------------------------------------------------------------------------------------\

    Public Function RecuperaDatiInizialiModuloDiTipoOggettoHardware250() As Boolean


        '/--- Variabili locali: ----------------------------------------------------------------\

        Dim Errore As Boolean = False
        ' cn is assigned only inside the existence check below, so every use of it stays within
        ' that branch.
        Dim cn As SqlConnection
        ' dr is assigned only when ExecuteReader succeeds; the With block that uses it runs only
        ' while Errore is still False, which guarantees it was set.
        Dim dr As SqlDataReader

        Dim qy As String = ""
        Dim cm As SqlCommand
        ' xct is the ordinal of the column being read; it starts at 0 and must advance in step
        ' with the SELECT list, because the reader is accessed by position, not by column name.
        Dim xct As Integer

        ' Stringa stays empty unless a Catch stores an exception message in it; the fallback
        ' branches then copy that message into every text field.
        Dim Stringa As String = ""

        ' LS_SP is used here only to build the connection string, with the form's connection
        ' timeout passed to its constructor.
        Dim LS_SP As New StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        '\--------------------------------------------------------------------------------------/


        If LetturaOggettiEValori.OggettoHardwarePresente(Me.NomeServer_internal,
                                                         Me.NomeDatabase_internal,
                                                         Me.ConnectionTimeOut_internal,
                                                         Me.SIDOrganizzazione_internal,
                                                         Me.HO_SIDHardware_internal) Then


            '/--- Apertura connessione al database: ----------------------------------------------\
            cn = New SqlConnection(LS_SP.StringaConnessione(Me.NomeServer_internal,
                                                            Me.NomeDatabase_internal))


            ' A failed open does not leave the function: it sets Errore, which both skips the
            ' query and makes the function return False.
            Try
                cn.Open()
            Catch ex As Exception
                Errore = True
                ' Keeping the message lets the fallback branch further down show why no data was
                ' loaded.
                Stringa = ex.Message
            End Try
            '\------------------------------------------------------------------------------------/


            If Not Errore Then


                '/--- Preparazione ed esecuzione query: -----------------------------------------\

                qy = "Select SIDPostazione, NomeNetBIOS, SerialNumber, Matricola,"
                ' The order of names in this list fixes the ordinal each GetXxx call below uses;
                ' inserting, removing or reordering a column means shifting every read after it.
                qy += "  SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
                qy += "  SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
                qy += "  SIDFornitore, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
                qy += "  DataBolla, NumeroBolla, Note, NomeSistemaOperativo,"
                qy += "  VersioneSistemaOperativo, ServicePackSistemaOperativo,"
                qy += "  LinguaSistemaOperativo, VersioneBIOS, DataBIOS,"
                qy += "  RAM, NumeroCPU, TipoCPU, VelocitàCPU,"
                qy += "  DominioWorkgroup, IndirizzoMAC, IndirizzoIP, DescrizioneHardware"
                qy += " from Hardware"

                ' Both values go in as parameters rather than concatenated text; filtering on the
                ' organisation as well as the hardware SID limits the match to the current
                ' organisation's record.
                qy += " where SIDOrganizzazione = @SIDOrganizzazione"
                qy += "   and SIDHardware = @SIDHardware"

                cm = New SqlCommand(qy, cn)
                ' AddWithValue infers the SQL parameter type from the .NET value, so the types of
                ' these two fields decide how the parameters are sent.
                cm.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
                cm.Parameters.AddWithValue("@SIDHardware", Me.HO_SIDHardware_internal)


                ' Like the open, an execution failure is captured in Errore and Stringa instead of
                ' being raised to the caller.
                Try
                    dr = cm.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    Stringa = ex.Message
                End Try
                '\------------------------------------------------------------------------------------/


                '/--- Se la lettura è andata a buon fine: ---------------------------------------\
                If Not Errore Then


                    With dr
                        ' This Try has only a Finally: exceptions from the typed getters, such as
                        ' a column of another type or a NULL value, still leave the function, but
                        ' reader and connection are closed first.
                        Try

                        ' HasRows followed by a single Read takes only the first matching row; any
                        ' further rows are ignored.
                        If .HasRows = True Then


                            .Read()
                            ' Ordinal 0 is SIDPostazione, stored in the WS_ field just below; it
                            ' is the only column kept outside the HO_ set.
                            xct = 0 'contatore

                            '/--- Lettura campi dalla tabella: ---------------------------------------------\
                            Me.WS_SIDPostazione_internal = .GetGuid(xct)

                            xct += 1
                            ' GetString throws on a NULL column instead of returning Nothing, so
                            ' every text column read this way must hold a value; Trim removes
                            ' padding before storing.
                            Me.HO_NomeNetBIOS_internal = .GetString(xct).Trim

                            xct += 1
                            Me.HO_SerialNumber_internal = .GetString(xct).Trim

                            xct += 1
                            Me.HO_Matricola_internal = .GetString(xct).Trim


                            xct += 1
                            ' Ordinals 4 to 6 are the three cost-centre levels; GetGuid needs a
                            ' uniqueidentifier column at each.
                            Me.HO_SIDCentroCosto_internal = .GetGuid(xct)

                            xct += 1
                            Me.HO_SIDCentroSubCosto_internal = .GetGuid(xct)

                            xct += 1
                            Me.HO_SIDCentroSubSubCosto_internal = .GetGuid(xct)


                            xct += 1
                            Me.HO_SIDTipoHardware_internal = .GetGuid(xct)

                            xct += 1
                            Me.HO_SIDProduttoreHardware_internal = .GetGuid(xct)

                            xct += 1
                            Me.HO_SIDModelloHardware_internal = .GetGuid(xct)

                            xct += 1
                            ' Worked trace: after this increment xct is 10, the eleventh name in
                            ' the SELECT, SIDFornitore, which lands in
                            ' HO_SIDFornitoreAcquisto_internal even though the names differ.
                            Me.HO_SIDFornitoreAcquisto_internal = .GetGuid(xct)


                            xct += 1
                            Me.HO_DataDecorrenzaGaranzia_internal = .GetDateTime(xct)

                            xct += 1
                            ' GetByte accepts only a tinyint column, so the warranty duration in
                            ' months is held in the range 0 to 255.
                            Me.HO_DurataGaranziaMesi_internal = .GetByte(xct)


                            xct += 1
                            ' Ordinal 13, DataBolla; GetDateTime needs a date or datetime column
                            ' with a value.
                            Me.HO_DataBolla_internal = .GetDateTime(xct)

                            xct += 1
                            Me.HO_NumeroBolla_internal = .GetString(xct).Trim


                            xct += 1
                            ' Ordinal 15, the Note column.
                            Me.HO_Note_internal = .GetString(xct).Trim


                            xct += 1
                            Me.HO_NomeSistemaOperativo_internal = .GetString(xct).Trim

                            xct += 1
                            Me.HO_VersioneSistemaOperativo_internal = .GetString(xct).Trim

                            xct += 1
                            Me.HO_ServicePackSistemaOperativo_internal = .GetString(xct).Trim

                            xct += 1
                            Me.HO_LinguaSistemaOperativo_internal = .GetString(xct).Trim

                            xct += 1
                            Me.HO_VersioneBIOS_internal = .GetString(xct).Trim

                            xct += 1
                            ' Ordinal 21, DataBIOS, the third date read here.
                            Me.HO_DataBIOS_internal = .GetDateTime(xct)


                            xct += 1
                            ' GetInt64 expects bigint; a column of another integer type raises
                            ' InvalidCastException here rather than being converted.
                            Me.HO_RAM_internal = .GetInt64(xct)

                            xct += 1
                            ' Ordinal 23, read as tinyint like the warranty duration.
                            Me.HO_NumeroCPU_internal = .GetByte(xct)

                            xct += 1
                            Me.HO_TipoCPU_internal = .GetString(xct).Trim

                            xct += 1
                            ' GetInt16 expects smallint, so the CPU speed must fit in a 16-bit
                            ' signed value.
                            Me.HO_VelocitàCPU_internal = .GetInt16(xct)


                            xct += 1
                            Me.HO_DominioWorkgroup_internal = .GetString(xct).Trim

                            xct += 1
                            Me.HO_IndirizzoMAC_internal = .GetString(xct).Trim

                            xct += 1
                            ' The query's column IndirizzoIP, at ordinal 28, fills the IPv4 field.
                            Me.HO_IndirizzoIPv4_internal = .GetString(xct).Trim

                            xct += 1
                            ' Last read, at ordinal 29, so xct ends at 29 for the 30 selected
                            ' columns.
                            Me.HO_DescrizioneHardware_internal = .GetString(xct).Trim
                            '\----------------------------------------------------------------------------------------/


                        Else


                            ' No matching row: text fields take the text form of the hardware SID,
                            ' so they show a recognisable identifier instead of staying blank.
                            Me.HO_NomeNetBIOS_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_SerialNumber_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_Matricola_internal = Me.HO_SIDHardware_internal.ToString

                            ' Dates that were not read are set to DATA_DUMMY and numeric fields to
                            ' zero; the GUID fields read in the row branch are not assigned here
                            ' and keep their previous values.
                            Me.HO_DataDecorrenzaGaranzia_internal = DATA_DUMMY
                            Me.HO_DurataGaranziaMesi_internal = 0

                            Me.HO_DataBolla_internal = DATA_DUMMY
                            Me.HO_NumeroBolla_internal = Me.HO_SIDHardware_internal.ToString

                            Me.HO_Note_internal = Me.HO_SIDHardware_internal.ToString

                            Me.HO_NomeSistemaOperativo_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_VersioneSistemaOperativo_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_ServicePackSistemaOperativo_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_LinguaSistemaOperativo_internal = Me.HO_SIDHardware_internal.ToString

                            Me.HO_VersioneBIOS_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_DataBIOS_internal = DATA_DUMMY

                            Me.HO_RAM_internal = 0
                            Me.HO_NumeroCPU_internal = 0
                            Me.HO_TipoCPU_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_VelocitàCPU_internal = 0

                            Me.HO_DominioWorkgroup_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_IndirizzoMAC_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_IndirizzoIPv4_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_DescrizioneHardware_internal = Me.HO_SIDHardware_internal.ToString


                        End If


                        Finally
                            ' Runs on every exit from the Try, including a getter exception; the
                            ' reader is closed before its connection.
                            .Close()
                            cn.Close()
                        End Try


                    End With

                Else


                    '/--- Caricamento proprietà con dati nulli: -------------------------\
                    Me.HO_NomeNetBIOS_internal = Stringa
                    ' Reached when ExecuteReader threw: the connection is open but no reader
                    ' exists, and Stringa holds the exception message.
                    Me.HO_SerialNumber_internal = Stringa
                    Me.HO_Matricola_internal = Stringa

                    ' Dates and numbers cannot carry the message, so they get DATA_DUMMY and zero
                    ' as in the no-row case.
                    Me.HO_DataDecorrenzaGaranzia_internal = DATA_DUMMY
                    Me.HO_DurataGaranziaMesi_internal = 0

                    Me.HO_DataBolla_internal = DATA_DUMMY
                    Me.HO_NumeroBolla_internal = Stringa

                    Me.HO_Note_internal = Stringa

                    Me.HO_NomeSistemaOperativo_internal = Stringa
                    Me.HO_VersioneSistemaOperativo_internal = Stringa
                    Me.HO_ServicePackSistemaOperativo_internal = Stringa
                    Me.HO_LinguaSistemaOperativo_internal = Stringa

                    Me.HO_VersioneBIOS_internal = Stringa
                    Me.HO_DataBIOS_internal = DATA_DUMMY

                    Me.HO_RAM_internal = 0
                    Me.HO_NumeroCPU_internal = 0
                    Me.HO_TipoCPU_internal = Stringa
                    Me.HO_VelocitàCPU_internal = 0

                    Me.HO_DominioWorkgroup_internal = Stringa
                    Me.HO_IndirizzoMAC_internal = Stringa
                    Me.HO_IndirizzoIPv4_internal = Stringa
                    Me.HO_DescrizioneHardware_internal = Stringa
                    '\-------------------------------------------------------------------/


                End If


                ' After a read the Finally has already closed the connection and closing it again
                ' has no effect; after a failed ExecuteReader this is the only close.
                cn.Close()


            Else



                '/--- Caricamento proprietà con dati nulli: -----------------------------\
                Me.HO_NomeNetBIOS_internal = Stringa
                ' Reached when cn.Open threw; no connection was established, so nothing needs
                ' closing, and Stringa holds the open failure's message.
                Me.HO_SerialNumber_internal = Stringa
                Me.HO_Matricola_internal = Stringa

                ' Same placeholders for dates and numbers as in the other fallback branches.
                Me.HO_DataDecorrenzaGaranzia_internal = DATA_DUMMY
                Me.HO_DurataGaranziaMesi_internal = 0

                Me.HO_DataBolla_internal = DATA_DUMMY
                Me.HO_NumeroBolla_internal = Stringa

                Me.HO_Note_internal = Stringa

                Me.HO_NomeSistemaOperativo_internal = Stringa
                Me.HO_VersioneSistemaOperativo_internal = Stringa
                Me.HO_ServicePackSistemaOperativo_internal = Stringa
                Me.HO_LinguaSistemaOperativo_internal = Stringa

                Me.HO_VersioneBIOS_internal = Stringa
                Me.HO_DataBIOS_internal = DATA_DUMMY

                Me.HO_RAM_internal = 0
                Me.HO_NumeroCPU_internal = 0
                Me.HO_TipoCPU_internal = Stringa
                Me.HO_VelocitàCPU_internal = 0

                Me.HO_DominioWorkgroup_internal = Stringa
                Me.HO_IndirizzoMAC_internal = Stringa
                Me.HO_IndirizzoIPv4_internal = Stringa
                Me.HO_DescrizioneHardware_internal = Stringa
                '\---------------------------------------------------------------------/


            End If


        End If


        ' True on every path that caught no exception, including the no-row case and the case
        ' where OggettoHardwarePresente returned False and no field was touched.
        RecuperaDatiInizialiModuloDiTipoOggettoHardware250 = Not Errore


    End Function


    '===== HARDWARE 300: ===========================================================================================================================\

    Public Function RecuperaDatiInizialiModuloDiTipoOggettoHardware300() As Boolean


        '/--- Variabili locali: ----------------------------------------------------------------\

        Dim Errore As Boolean = False
        ' Same locals and roles as in the 250 variant; only the selected columns and the fields
        ' filled differ.
        Dim cn As SqlConnection
        Dim dr As SqlDataReader

        Dim qy As String = ""
        Dim cm As SqlCommand
        ' Column ordinal, advanced in step with the 32-name SELECT list below.
        Dim xct As Integer

        Dim Stringa As String = ""

        ' Used only to build the connection string, with the form's timeout.
        Dim LS_SP As New StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        '\--------------------------------------------------------------------------------------/


        If LetturaOggettiEValori.OggettoHardwarePresente(Me.NomeServer_internal,
                                                         Me.NomeDatabase_internal,
                                                         Me.ConnectionTimeOut_internal,
                                                         Me.SIDOrganizzazione_internal,
                                                         Me.HO_SIDHardware_internal) Then


            '/--- Apertura connessione al database: ----------------------------------------------\
            cn = New SqlConnection(LS_SP.StringaConnessione(Me.NomeServer_internal,
                                                            Me.NomeDatabase_internal))


            ' Open failures are captured in Errore and Stringa instead of being raised.
            Try
                cn.Open()
            Catch ex As Exception
                Errore = True
                Stringa = ex.Message
            End Try
            '\------------------------------------------------------------------------------------/


            If Not Errore Then


                '/--- Preparazione ed esecuzione query: -----------------------------------------\

                qy = "Select SIDPostazione, NomeNetBIOS, SerialNumber, Matricola,"
                ' Ordinals 0 to 27 match the 250 variant exactly, so the reads up to the MAC
                ' address are identical.
                qy += "  SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
                qy += "  SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
                qy += "  SIDFornitore, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
                qy += "  DataBolla, NumeroBolla, Note, NomeSistemaOperativo,"
                qy += "  VersioneSistemaOperativo, ServicePackSistemaOperativo,"
                qy += "  LinguaSistemaOperativo, VersioneBIOS, DataBIOS,"
                qy += "  RAM, NumeroCPU, TipoCPU, VelocitàCPU,"
                ' IndirizzoIPv4, IndirizzoIPv6 and UUID take ordinals 28 to 30, pushing
                ' DescrizioneHardware to 31; this list must stay in step with the reads below.
                qy += "  DominioWorkgroup, IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6, UUID, DescrizioneHardware"
                qy += " from Hardware"

                qy += " where SIDOrganizzazione = @SIDOrganizzazione"
                qy += "   and SIDHardware = @SIDHardware"

                ' Same filter and parameters as the 250 variant: organisation plus hardware SID.
                cm = New SqlCommand(qy, cn)
                cm.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
                cm.Parameters.AddWithValue("@SIDHardware", Me.HO_SIDHardware_internal)


                ' Execution failures set Errore and keep the message for the fallback branch.
                Try
                    dr = cm.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    Stringa = ex.Message
                End Try
                '\------------------------------------------------------------------------------------/


                '/--- Se la lettura è andata a buon fine: ---------------------------------------\
                If Not Errore Then


                    With dr

                        ' Finally-only Try: getter exceptions still propagate, after the reader
                        ' and connection are closed.
                        Try
                        ' Only the first returned row is read.
                        If .HasRows = True Then


                            .Read()
                            ' Ordinal 0 is SIDPostazione, stored in the WS_ field just below.
                            xct = 0 'contatore

                            '/--- Lettura campi dalla tabella: ---------------------------------------------\
                            Me.WS_SIDPostazione_internal = .GetGuid(xct)

                            xct += 1
                            Me.HO_NomeNetBIOS_internal = .GetString(xct).Trim

                            xct += 1
                            Me.HO_SerialNumber_internal = .GetString(xct).Trim

                            xct += 1
                            Me.HO_Matricola_internal = .GetString(xct).Trim


                            xct += 1
                            ' Ordinals 4 to 6, the three cost-centre GUIDs.
                            Me.HO_SIDCentroCosto_internal = .GetGuid(xct)

                            xct += 1
                            Me.HO_SIDCentroSubCosto_internal = .GetGuid(xct)

                            xct += 1
                            Me.HO_SIDCentroSubSubCosto_internal = .GetGuid(xct)


                            xct += 1
                            Me.HO_SIDTipoHardware_internal = .GetGuid(xct)

                            xct += 1
                            Me.HO_SIDProduttoreHardware_internal = .GetGuid(xct)

                            xct += 1
                            Me.HO_SIDModelloHardware_internal = .GetGuid(xct)

                            xct += 1
                            Me.HO_SIDFornitoreAcquisto_internal = .GetGuid(xct)


                            xct += 1
                            Me.HO_DataDecorrenzaGaranzia_internal = .GetDateTime(xct)

                            xct += 1
                            ' Tinyint column, 0 to 255 months.
                            Me.HO_DurataGaranziaMesi_internal = .GetByte(xct)


                            xct += 1
                            Me.HO_DataBolla_internal = .GetDateTime(xct)

                            xct += 1
                            Me.HO_NumeroBolla_internal = .GetString(xct).Trim


                            xct += 1
                            Me.HO_Note_internal = .GetString(xct).Trim


                            xct += 1
                            Me.HO_NomeSistemaOperativo_internal = .GetString(xct).Trim

                            xct += 1
                            Me.HO_VersioneSistemaOperativo_internal = .GetString(xct).Trim

                            xct += 1
                            Me.HO_ServicePackSistemaOperativo_internal = .GetString(xct).Trim

                            xct += 1
                            Me.HO_LinguaSistemaOperativo_internal = .GetString(xct).Trim

                            xct += 1
                            Me.HO_VersioneBIOS_internal = .GetString(xct).Trim

                            xct += 1
                            Me.HO_DataBIOS_internal = .GetDateTime(xct)


                            xct += 1
                            ' Bigint column expected, as in the 250 variant.
                            Me.HO_RAM_internal = .GetInt64(xct)

                            xct += 1
                            Me.HO_NumeroCPU_internal = .GetByte(xct)

                            xct += 1
                            Me.HO_TipoCPU_internal = .GetString(xct).Trim

                            xct += 1
                            Me.HO_VelocitàCPU_internal = .GetInt16(xct)


                            xct += 1
                            Me.HO_DominioWorkgroup_internal = .GetString(xct).Trim

                            xct += 1
                            Me.HO_IndirizzoMAC_internal = .GetString(xct).Trim

                            xct += 1
                            ' Here the column is named IndirizzoIPv4, at ordinal 28.
                            Me.HO_IndirizzoIPv4_internal = .GetString(xct).Trim

                            xct += 1
                            ' Ordinal 29, the IPv6 address text, absent from the 250 variant.
                            Me.HO_IndirizzoIPv6_internal = .GetString(xct).Trim

                            xct += 1
                            ' Ordinal 30, read with GetGuid, so the UUID column must be a
                            ' uniqueidentifier holding a value.
                            Me.HO_UUID_internal = .GetGuid(xct)

                            xct += 1
                            ' Last read, at ordinal 31, so xct ends at 31 for the 32 selected
                            ' columns.
                            Me.HO_DescrizioneHardware_internal = .GetString(xct).Trim
                            '\----------------------------------------------------------------------------------------/


                        Else


                            ' No matching row: text fields take the hardware SID as text, dates
                            ' DATA_DUMMY, numbers zero.
                            Me.HO_NomeNetBIOS_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_SerialNumber_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_Matricola_internal = Me.HO_SIDHardware_internal.ToString

                            Me.HO_DataDecorrenzaGaranzia_internal = DATA_DUMMY
                            Me.HO_DurataGaranziaMesi_internal = 0

                            Me.HO_DataBolla_internal = DATA_DUMMY
                            Me.HO_NumeroBolla_internal = Me.HO_SIDHardware_internal.ToString

                            Me.HO_Note_internal = Me.HO_SIDHardware_internal.ToString

                            Me.HO_NomeSistemaOperativo_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_VersioneSistemaOperativo_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_ServicePackSistemaOperativo_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_LinguaSistemaOperativo_internal = Me.HO_SIDHardware_internal.ToString

                            Me.HO_VersioneBIOS_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_DataBIOS_internal = DATA_DUMMY

                            Me.HO_RAM_internal = 0
                            Me.HO_NumeroCPU_internal = 0
                            Me.HO_TipoCPU_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_VelocitàCPU_internal = 0

                            Me.HO_DominioWorkgroup_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_IndirizzoMAC_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_IndirizzoIPv4_internal = Me.HO_SIDHardware_internal.ToString
                            Me.HO_IndirizzoIPv6_internal = Me.HO_SIDHardware_internal.ToString
                            ' A Guid field cannot hold the SID text, so the UUID gets GUID_NULLO;
                            ' the other GUID fields keep their previous values.
                            Me.HO_UUID_internal = GUID_NULLO
                            Me.HO_DescrizioneHardware_internal = Me.HO_SIDHardware_internal.ToString


                        End If


                        Finally
                            ' Closes the reader, then the connection, whichever way the Try was
                            ' left.
                            .Close()
                            cn.Close()
                        End Try


                    End With

                Else


                    '/--- Caricamento proprietà con dati nulli: -------------------------\
                    Me.HO_NomeNetBIOS_internal = Stringa
                    ' Reached when ExecuteReader threw; text fields carry its message.
                    Me.HO_SerialNumber_internal = Stringa
                    Me.HO_Matricola_internal = Stringa

                    Me.HO_DataDecorrenzaGaranzia_internal = DATA_DUMMY
                    Me.HO_DurataGaranziaMesi_internal = 0

                    Me.HO_DataBolla_internal = DATA_DUMMY
                    Me.HO_NumeroBolla_internal = Stringa

                    Me.HO_Note_internal = Stringa

                    Me.HO_NomeSistemaOperativo_internal = Stringa
                    Me.HO_VersioneSistemaOperativo_internal = Stringa
                    Me.HO_ServicePackSistemaOperativo_internal = Stringa
                    Me.HO_LinguaSistemaOperativo_internal = Stringa

                    Me.HO_VersioneBIOS_internal = Stringa
                    Me.HO_DataBIOS_internal = DATA_DUMMY

                    Me.HO_RAM_internal = 0
                    Me.HO_NumeroCPU_internal = 0
                    Me.HO_TipoCPU_internal = Stringa
                    Me.HO_VelocitàCPU_internal = 0

                    Me.HO_DominioWorkgroup_internal = Stringa
                    Me.HO_IndirizzoMAC_internal = Stringa
                    Me.HO_IndirizzoIPv4_internal = Stringa
                    Me.HO_IndirizzoIPv6_internal = Stringa
                    ' GUID_NULLO fills the UUID here too, since the message cannot be stored in a
                    ' Guid.
                    Me.HO_UUID_internal = GUID_NULLO
                    Me.HO_DescrizioneHardware_internal = Stringa
                    '\-------------------------------------------------------------------/


                End If


                ' A second close after the Finally has no effect; after a failed ExecuteReader it
                ' is the only close.
                cn.Close()


            Else


                '/--- Caricamento proprietà con dati nulli: -----------------------------\
                Me.HO_NomeNetBIOS_internal = Stringa
                ' Reached when cn.Open threw; text fields carry that message.
                Me.HO_SerialNumber_internal = Stringa
                Me.HO_Matricola_internal = Stringa

                Me.HO_DataDecorrenzaGaranzia_internal = DATA_DUMMY
                Me.HO_DurataGaranziaMesi_internal = 0

                Me.HO_DataBolla_internal = DATA_DUMMY
                Me.HO_NumeroBolla_internal = Stringa

                Me.HO_Note_internal = Stringa

                Me.HO_NomeSistemaOperativo_internal = Stringa
                Me.HO_VersioneSistemaOperativo_internal = Stringa
                Me.HO_ServicePackSistemaOperativo_internal = Stringa
                Me.HO_LinguaSistemaOperativo_internal = Stringa

                Me.HO_VersioneBIOS_internal = Stringa
                Me.HO_DataBIOS_internal = DATA_DUMMY

                Me.HO_RAM_internal = 0
                Me.HO_NumeroCPU_internal = 0
                Me.HO_TipoCPU_internal = Stringa
                Me.HO_VelocitàCPU_internal = 0

                Me.HO_DominioWorkgroup_internal = Stringa
                Me.HO_IndirizzoMAC_internal = Stringa
                Me.HO_IndirizzoIPv4_internal = Stringa
                Me.HO_IndirizzoIPv6_internal = Stringa
                ' UUID placeholder again, matching the other fallback branches.
                Me.HO_UUID_internal = GUID_NULLO
                Me.HO_DescrizioneHardware_internal = Stringa
                '\---------------------------------------------------------------------/


            End If


        End If


        ' False only when the open or the query execution threw; an absent record or an empty
        ' result still gives True.
        RecuperaDatiInizialiModuloDiTipoOggettoHardware300 = Not Errore


    End Function
    '\==============================================================================================================================================/


    '\------------------------------------------------------------------------------------------------------------------------------------------/


End Class
