' Synchronises the services and network interfaces of one hardware record with an XML inventory
' block, inside a SQL CLR context and a transaction supplied by the caller. Each routine first
' deletes the rows flagged AggiornamentoAutomatico = 1 for the organisation and hardware. It then
' walks the child nodes of the XML block, cuts attribute values to fixed lengths, and inserts or
' updates one row per node after a lookup that ignores case and surrounding spaces. The interface
' routine also hands each IP address found under an interface node to
' Tran_ScriviIndirizzoIPInInterfaccia, together with the interface identifier it has just created
' or found. Errors become a tagged message in StringaErrore, also sent through SqlContext.Pipe.
' The Boolean result is True when no step flagged an error, and committing or rolling back is left
' to the caller.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server
Imports System.Xml

Partial Module Funzioni_XML
#Region " Servizi "

    ''' <summary>
    ''' Every command is bound to TransazioneSQL on ConnessioneSQLCorrente, so the caller must pass
    ''' an open connection with an active transaction on it. This routine never commits or rolls
    ''' back. When ServiziXML is Nothing, no statement runs, existing rows stay as they are and the
    ''' result is True.
    ''' </summary>
    Public Function Tran_ScriviBloccoXMLServiziInOggettoHardware(ByRef ConnessioneSQLCorrente As SqlClient.SqlConnection, _
                                                                 ByRef TransazioneSQL As SqlClient.SqlTransaction, _
                                                                 ByRef StringaErrore As SqlString, _
                                                                 ByRef SIDOperatore() As Byte, _
                                                                 ByVal DataModifica As Date, _
                                                                 ByVal SIDOrganizzazione As SqlGuid, _
                                                                 ByVal SIDHardware As SqlGuid, _
                                                                 ByVal ServiziXML As XmlNode) As Boolean
        ' Routine name used as the tag in every error message built below.
        Dim NomeRoutine As String = "ScriviBloccoXMLServiziInOggettoHardware"
        Dim CommTran As SqlClient.SqlCommand
        ' Records the last step reached and is written into messages as four digits. For example,
        ' step 3 gives Right("00003", 4) = "0003", so a message reads
        ' "[ScriviBloccoXMLServiziInOggettoHardware - 0003] - " followed by the exception text.
        Dim LivelloProgressione As Short = 0
        ' Messages sent on the SQL CLR pipe reach the client of the calling database procedure, in
        ' addition to being stored in StringaErrore.
        Dim Pipe As SqlPipe = SqlContext.Pipe

        Dim NomeServizio As String = ""
        Dim DisplayName As String = ""
        Dim StartMode As String = ""
        Dim StartName As String = ""
        ' Holds the count of stored rows matching the current service: zero selects the insert
        ' branch, any other value the update branch.
        Dim Controllo As Integer = 0
        Dim StringaSQL As String
        Dim ErroreFunzione As Boolean = False

        Dim ReadTran As SqlClient.SqlDataReader = Nothing

        'Testo le variabili in ingresso:
        StringaSQL = ""
        Try
            If ServiziXML IsNot Nothing Then
                'Elimino tutti i servizi legati all'hardware, per tutta l'organizzazione:
                StringaSQL = "delete from HardwareServizi"
                ' Only rows flagged AggiornamentoAutomatico = 1 are removed. Rows with any other
                ' flag value survive and can be matched by the lookup below, where the update
                ' branch turns them into automatic rows.
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL &= "   and SIDHardware = '" & SIDHardware.ToString & "'"
                StringaSQL &= "   and AggiornamentoAutomatico = 1"
                CommTran = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQLCorrente)
                CommTran.Transaction = TransazioneSQL
                LivelloProgressione = 1
                Try
                    ' If this delete fails, ErroreFunzione stays True and no node is processed, so
                    ' the routine returns False.
                    CommTran.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = "[" & NomeRoutine & " - " & Right("0000" & LivelloProgressione.ToString, 4) & "] - " & ex.Message
                    Pipe.Send(StringaErrore.ToString)
                End Try

                If ErroreFunzione = False Then
                    ' For Each over an XmlNode walks its direct children, and each child is one
                    ' service. ErroreFunzione is reset at the start of every child, so a failing
                    ' node is reported and skipped while later nodes still run. The returned value
                    ' therefore reflects the state left by the last child.
                    For Each NodoXML As XmlNode In ServiziXML
                        ErroreFunzione = False
                        'Prendo il nome del servizio e lo verifico:
                        LivelloProgressione = 2
                        Try
                            ' The name is trimmed and upper-cased, so " spooler " becomes
                            ' "SPOOLER". A missing ServiceName attribute, or a child without
                            ' attributes such as a text node, leaves nothing to read, and the
                            ' exception from .Value is caught as an error for this node only.
                            NomeServizio = UCase(NodoXML.Attributes("ServiceName").Value.Trim)
                        Catch ex As Exception
                            ErroreFunzione = True
                            StringaErrore = "[" & NomeRoutine & " - " & Right("0000" & LivelloProgressione.ToString, 4) & "] - " & ex.Message
                            Pipe.Send(StringaErrore.ToString)
                        End Try
                        ' A name that is blank after trimming skips the node silently, without
                        ' setting an error.
                        If ErroreFunzione = False _
                        AndAlso NomeServizio.Trim <> "" Then
                            'Proseguo, con gli altri parametri:
                            'Verifico se il servizio esiste già o meno allo stato attuale:
                            If Len(NomeServizio) > 50 Then
                                ' Cut to 50 characters after trimming and upper-casing, so the
                                ' stored and compared value is this shortened form.
                                NomeServizio = Left(NomeServizio, 50)
                            End If
                            'Ora prendo il resto dei parametri (evito gravi errori se non li trovo/controllo):
                            Try
                                ' DisplayName, StartMode and StartName are optional: a missing
                                ' attribute gives an empty string instead of an error.
                                DisplayName = NodoXML.Attributes("DisplayName").Value
                            Catch ex As Exception
                                DisplayName = ""
                            End Try
                            If Len(DisplayName) > 150 Then
                                DisplayName = Left(DisplayName, 150)
                            End If
                            Try
                                StartMode = NodoXML.Attributes("StartMode").Value
                            Catch ex As Exception
                                StartMode = ""
                            End Try
                            If Len(StartMode) > 50 Then
                                StartMode = Left(StartMode, 50)
                            End If
                            Try
                                StartName = NodoXML.Attributes("StartName").Value
                            Catch ex As Exception
                                StartName = ""
                            End Try
                            If Len(StartName) > 150 Then
                                StartName = Left(StartName, 150)
                            End If

                            'Aggiusto le lunghezze dei campi interessati se necessario:
                            If Len(DisplayName) > 150 Then
                                DisplayName = Left(DisplayName, 150)
                            End If
                            If Len(StartMode) > 50 Then
                                StartMode = Left(StartMode, 50)
                            End If
                            If Len(StartName) > 150 Then
                                StartName = Left(StartName, 150)
                            End If

                            ' Reset for every node so that a count left from the previous service
                            ' cannot choose the branch for this one.
                            Controllo = 0
                            StringaSQL = "select count(*)"
                            StringaSQL &= " from HardwareServizi"
                            StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            StringaSQL &= "   and SIDHardware = '" & SIDHardware.ToString & "'"
                            ' Both sides of the comparison go through upper, ltrim and rtrim, so a
                            ' stored " Spooler" matches the incoming "SPOOLER". The name passes
                            ' through FormattaStringaPerQuerySQL before it is placed between
                            ' quotes.
                            StringaSQL &= "   and upper(rtrim(ltrim(ServiceName))) = upper(rtrim(ltrim('" & FormattaStringaPerQuerySQL(NomeServizio) & "')))"
                            CommTran = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQLCorrente)
                            CommTran.Transaction = TransazioneSQL
                            LivelloProgressione = 3
                            Try
                                ' If the query fails, the node is reported and skipped, and the
                                ' reader is not touched because ErroreFunzione is now True.
                                ReadTran = CommTran.ExecuteReader
                            Catch ex As Exception
                                ErroreFunzione = True
                                StringaErrore = "[" & NomeRoutine & " - " & Right("0000" & LivelloProgressione.ToString, 4) & "] - " & ex.Message
                                Pipe.Send(StringaErrore.ToString)
                            End Try
                            If ErroreFunzione = False Then
                                With ReadTran
                                    ' A count(*) query returns one row, so Read followed by
                                    ' GetInt32(0) yields the count. The reader is closed before
                                    ' the next command on the same connection, because SqlClient
                                    ' refuses a new command while a reader is still open there
                                    ' without MARS.
                                    If .HasRows = True Then
                                        .Read()
                                        Controllo = .GetInt32(0)
                                    End If
                                    .Close()
                                End With

                                If Controllo = 0 Then
                                    'Inserisco il servizio nuovo per l'hardware:
                                    StringaSQL = "insert into HardwareServizi (SIDOrganizzazione, SIDHardware, ServiceName, AggiornamentoAutomatico, DisplayName, StartMode,"
                                    StringaSQL &= "   StartName, SIDOperatoreModifica, DataModifica)"
                                    StringaSQL &= " values ('" & SIDOrganizzazione.ToString & "',"
                                    StringaSQL &= "   '" & SIDHardware.ToString & "',"
                                    StringaSQL &= "   '" & FormattaStringaPerQuerySQL(NomeServizio) & "',"
                                    ' New rows are written with AggiornamentoAutomatico = 1, so
                                    ' the delete at the start of the next run clears them again.
                                    StringaSQL &= "   1,"
                                    StringaSQL &= "   '" & FormattaStringaPerQuerySQL(DisplayName) & "',"
                                    StringaSQL &= "   '" & FormattaStringaPerQuerySQL(StartMode) & "',"
                                    StringaSQL &= "   '" & FormattaStringaPerQuerySQL(StartName) & "',"
                                    ' BinaryToSQLString and TimeToSQLString are concatenated
                                    ' without surrounding quotes, so their output must already be
                                    ' complete SQL literal text.
                                    StringaSQL &= BinaryToSQLString(SIDOperatore) & ","
                                    StringaSQL &= TimeToSQLString(DataModifica) & ")"
                                    CommTran = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQLCorrente)
                                    CommTran.Transaction = TransazioneSQL
                                    LivelloProgressione = 4
                                    Try
                                        CommTran.ExecuteNonQuery()
                                    Catch ex As Exception
                                        ErroreFunzione = True
                                        StringaErrore = "[" & NomeRoutine & " - " & Right("0000" & LivelloProgressione.ToString, 4) & "] - " & ex.Message
                                        Pipe.Send(StringaErrore.ToString)
                                    End Try
                                Else
                                    'Aggiorno i dettagli del servizio nella tabella delle associazioni:
                                    StringaSQL = "update HardwareServizi"
                                    ' Reached for rows the initial delete kept, or for a name
                                    ' repeated in the same XML. For example, if "SPOOLER" appears
                                    ' twice, the first node inserts it and the second updates that
                                    ' new row. In both cases the row becomes automatic, so the
                                    ' next run deletes it.
                                    StringaSQL &= " set AggiornamentoAutomatico = 1,"
                                    StringaSQL &= "   DisplayName = '" & FormattaStringaPerQuerySQL(DisplayName) & "',"
                                    StringaSQL &= "   StartMode = '" & FormattaStringaPerQuerySQL(StartMode) & "',"
                                    StringaSQL &= "   StartName = '" & FormattaStringaPerQuerySQL(StartName) & "',"
                                    StringaSQL &= "   SIDOperatoreModifica = " & BinaryToSQLString(SIDOperatore) & ","
                                    StringaSQL &= "   DataModifica =" & TimeToSQLString(DataModifica)
                                    StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    StringaSQL &= "   and SIDHardware = '" & SIDHardware.ToString & "'"
                                    ' Every stored row whose trimmed, upper-cased name matches is
                                    ' updated, not only the first one.
                                    StringaSQL &= "   and upper(rtrim(ltrim(ServiceName))) = upper(rtrim(ltrim('" & FormattaStringaPerQuerySQL(NomeServizio) & "')))"
                                    CommTran = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQLCorrente)
                                    CommTran.Transaction = TransazioneSQL
                                    LivelloProgressione = 5
                                    Try
                                        CommTran.ExecuteNonQuery()
                                    Catch ex As Exception
                                        ErroreFunzione = True
                                        StringaErrore = "[" & NomeRoutine & " - " & Right("0000" & LivelloProgressione.ToString, 4) & "] - " & ex.Message
                                        Pipe.Send(StringaErrore.ToString)
                                    End Try
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ' Catches exceptions outside the guarded steps, such as one raised while reading the
            ' count. The tag then shows 0000 plus the step as LP. This handler does not change
            ' ErroreFunzione, so the result keeps the value it had when the exception occurred.
            StringaErrore = "[" & NomeRoutine & " - 0000 - LP: " & Right("0000" & LivelloProgressione.ToString, 4) & "] - " & ex.Message
            Pipe.Send(StringaErrore.ToString)
        End Try
        Return (ErroreFunzione = False)
    End Function

#End Region

#Region " Interfacce "

    ''' <summary>
    ''' Takes the same connection, transaction and identifiers as the service routine, and likewise
    ''' never commits or rolls back. Two things differ here. There is no outer exception handler, so
    ''' exceptions outside the guarded steps reach the caller. The first node that fails also ends
    ''' the whole loop instead of being skipped.
    ''' </summary>
    Public Function Tran_ScriviBloccoXMLInterfacceInOggettoHardware(ByRef ConnessioneSQLCorrente As SqlClient.SqlConnection, _
                                                                    ByRef TransazioneSQL As SqlClient.SqlTransaction, _
                                                                    ByRef StringaErrore As SqlString, _
                                                                    ByRef SIDOperatore() As Byte, _
                                                                    ByVal DataModifica As Date, _
                                                                    ByVal SIDOrganizzazione As SqlGuid, _
                                                                    ByVal SIDHardware As SqlGuid, _
                                                                    ByVal InterfacceXML As XmlNode) As Boolean
        Dim NomeRoutine As String = "ScriviBloccoXMLInterfacceInOggettoHardware"
        ' Identifier generated for an interface created in this pass, then passed to the IP writer
        ' for that interface's addresses.
        Dim SIDNuovaInterfaccia As Guid
        Dim CommTran As SqlClient.SqlCommand
        Dim LivelloProgressione As Short = 0
        Dim Pipe As SqlPipe = SqlContext.Pipe

        Dim DescrizioneInterfaccia As String = ""
        Dim MACAddress As String = ""
        Dim IP As String = ""
        Dim StringaSQL As String
        Dim ErroreFunzione As Boolean = False

        Dim ReadTran As SqlClient.SqlDataReader = Nothing

        Dim SIDInterfaccia As Guid
        ' Serves as a found flag for the lookup: it is compared with SIDOrganizzazione to tell
        ' whether the select read a row.
        Dim SIDOrganizzazioneStaQuery As Guid

        StringaSQL = ""
        If InterfacceXML IsNot Nothing Then
            'Elimino tutte le interfacce/indirizzi IP legati all'hardware, per tutta l'organizzazione:
            StringaSQL = "delete from HardwareInterfacceIndirizziIP"
            ' IP rows for the hardware are cleared before the interface rows, and both deletes
            ' only remove automatic rows. If this step fails, the interface delete and all node
            ' processing are skipped.
            StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaSQL &= "   and SIDHardware = '" & SIDHardware.ToString & "'"
            StringaSQL &= "   and AggiornamentoAutomatico = 1"
            CommTran = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQLCorrente)
            CommTran.Transaction = TransazioneSQL
            LivelloProgressione = 1
            Try
                CommTran.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = "[" & NomeRoutine & " - " & Right("0000" & LivelloProgressione.ToString, 4) & "] - " & ex.Message
                Pipe.Send(StringaErrore.ToString)
            End Try
            If ErroreFunzione = False Then
                StringaSQL = "delete from HardwareInterfacce"
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL &= "   and SIDHardware = '" & SIDHardware.ToString & "'"
                StringaSQL &= "   and AggiornamentoAutomatico = 1"
                CommTran = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQLCorrente)
                CommTran.Transaction = TransazioneSQL
                LivelloProgressione = 2
                Try
                    CommTran.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = "[" & NomeRoutine & " - " & Right("0000" & LivelloProgressione.ToString, 4) & "] - " & ex.Message
                    Pipe.Send(StringaErrore.ToString)
                End Try
                If ErroreFunzione = False Then
                    ' Each child is one interface. Every error inside the loop leaves through Exit
                    ' For, so a False result means the nodes after the failing one were not
                    ' written.
                    For Each NodoXML As XmlNode In InterfacceXML
                        ErroreFunzione = False
                        'Prendo descrizione e indirizzo MAC dell'interfaccia e li verifico:
                        LivelloProgressione = 3
                        Try
                            ' Descrizione and MACAddress are both required: a missing one throws,
                            ' is reported and ends the loop. The MAC is upper-cased before
                            ' NormalizzaIndirizzoMAC runs on it.
                            DescrizioneInterfaccia = NodoXML.Attributes("Descrizione").Value
                            MACAddress = UCase(NodoXML.Attributes("MACAddress").Value)
                            MACAddress = NormalizzaIndirizzoMAC(MACAddress)
                        Catch ex As Exception
                            ErroreFunzione = True
                            StringaErrore = "[" & NomeRoutine & " - " & Right("0000" & LivelloProgressione.ToString, 4) & "] - " & ex.Message
                            Pipe.Send(StringaErrore.ToString)
                        End Try
                        If ErroreFunzione = True Then Exit For
                        ' A blank MAC skips the node without an error, so a description alone
                        ' never creates an interface.
                        If Trim(MACAddress) <> "" Then
                            'Proseguo, con gli altri parametri:
                            'Verifico se l'interfaccia esiste già o meno allo stato attuale:
                            If Len(DescrizioneInterfaccia) > 150 Then
                                DescrizioneInterfaccia = Left(DescrizioneInterfaccia, 150)
                            End If
                            If Len(MACAddress) > 20 Then
                                MACAddress = Left(MACAddress, 20)
                            End If

                            ' Reset before every lookup. After the query it equals
                            ' SIDOrganizzazione only if a matching row was read in this iteration,
                            ' which is what the test below relies on.
                            SIDOrganizzazioneStaQuery = AAA_Funzioni_Visual_Basic.GUID_NULLO

                            StringaSQL = "select SIDOrganizzazione, SIDInterfaccia"
                            StringaSQL &= " from HardwareInterfacce"
                            StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            StringaSQL &= "   and SIDHardware = '" & SIDHardware.ToString & "'"
                            StringaSQL &= "   and upper(rtrim(ltrim(DescrizioneInterfaccia))) = upper(rtrim(ltrim('" & FormattaStringaPerQuerySQL(DescrizioneInterfaccia) & "')))"
                            ' A match needs both description and MAC, each compared trimmed and
                            ' upper-case. When several rows match, only the first row read
                            ' supplies SIDInterfaccia.
                            StringaSQL &= "   and upper(rtrim(ltrim(MACAddress))) = upper(rtrim(ltrim('" & FormattaStringaPerQuerySQL(MACAddress) & "')))"
                            CommTran = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQLCorrente)
                            CommTran.Transaction = TransazioneSQL
                            LivelloProgressione = 4
                            Try
                                ReadTran = CommTran.ExecuteReader
                            Catch ex As Exception
                                ErroreFunzione = True
                                StringaErrore = "[" & NomeRoutine & " - " & Right("0000" & LivelloProgressione.ToString, 4) & "] - " & ex.Message
                                Pipe.Send(StringaErrore.ToString)
                            End Try
                            If ErroreFunzione = True Then Exit For
                            With ReadTran
                                If .HasRows = True Then
                                    .Read()
                                    SIDOrganizzazioneStaQuery = .GetGuid(0)
                                    SIDInterfaccia = .GetGuid(1)
                                End If
                                ' Closed before the insert or the IP writer issues further
                                ' commands on the same connection.
                                .Close()
                            End With
                            If SIDOrganizzazioneStaQuery <> SIDOrganizzazione Then
                                'L'interfaccia non esiste allo stato attuale, la creo:
                                SIDNuovaInterfaccia = Guid.NewGuid
                                StringaSQL = "insert into HardwareInterfacce (SIDOrganizzazione, SIDHardware, SIDInterfaccia, DescrizioneInterfaccia, MACAddress,"
                                StringaSQL &= "   AggiornamentoAutomatico, SIDOperatoreModifica, DataModifica)"
                                StringaSQL &= " values ('" & SIDOrganizzazione.ToString & "',"
                                StringaSQL &= " '" & SIDHardware.ToString & "',"
                                StringaSQL &= " '" & SIDNuovaInterfaccia.ToString & "',"
                                StringaSQL &= " '" & FormattaStringaPerQuerySQL(DescrizioneInterfaccia) & "',"
                                ' Created with AggiornamentoAutomatico = 1, so the delete at the
                                ' start of the next run clears it again.
                                StringaSQL &= " '" & FormattaStringaPerQuerySQL(MACAddress) & "', 1,"
                                StringaSQL &= BinaryToSQLString(SIDOperatore) & ","
                                StringaSQL &= TimeToSQLString(DataModifica) & ")"
                                CommTran = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQLCorrente)
                                CommTran.Transaction = TransazioneSQL
                                LivelloProgressione = 5
                                Try
                                    CommTran.ExecuteNonQuery()
                                Catch ex As Exception
                                    ErroreFunzione = True
                                    StringaErrore = "[" & NomeRoutine & " - " & Right("0000" & LivelloProgressione.ToString, 4) & "] - " & ex.Message
                                    Pipe.Send(StringaErrore.ToString)
                                End Try
                                If ErroreFunzione = True Then Exit For

                                'Ora cerco gli eventuali indirizzi IP da associare all'interfaccia e li inserisco nelle tabelle corrette:
                                IP = ""
                                ' Each child of the interface node is read as one IP address
                                ' through its InnerText, cut to 40 characters. Blank entries are
                                ' skipped without error.
                                For Each NodoXML2 As XmlNode In NodoXML
                                    Try
                                        IP = NodoXML2.InnerText
                                    Catch ex As Exception
                                        ErroreFunzione = True
                                    End Try
                                    If Len(IP) > 40 Then
                                        IP = Left(IP, 40)
                                    End If
                                    'Verifico la presenza di un indirizzo IP:
                                    If ErroreFunzione = False _
                                    And Trim(IP) <> "" Then
                                        'Esiste un indirizzo IP, lo proseguo:
                                        If Tran_ScriviIndirizzoIPInInterfaccia(ConnessioneSQLCorrente, TransazioneSQL, StringaErrore, SIDOperatore, DataModifica, SIDOrganizzazione, SIDHardware, SIDNuovaInterfaccia, IP) = False Then
                                            ErroreFunzione = True
                                            Exit For
                                        End If
                                    End If
                                    If ErroreFunzione = True Then
                                        Exit For
                                    End If
                                Next
                            Else
                                'L'interfaccia è già presente allo stato attuale: se ne conosco l'identificativo, le associo gli indirizzi IP
                                If SIDInterfaccia <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                    'Ora cerco gli eventuali indirizzi IP da associare all'interfaccia e li inserisco nelle tabelle corrette:
                                    IP = ""
                                    For Each NodoXML2 As XmlNode In NodoXML
                                        Try
                                            ' A failure reading the text sets the error flag
                                            ' without writing any message to StringaErrore or the
                                            ' pipe.
                                            IP = NodoXML2.InnerText
                                        Catch ex As Exception
                                            ErroreFunzione = True
                                        End Try
                                        'Verifico la presenza di un indirizzo IP:
                                        If ErroreFunzione = False _
                                        And Trim(IP) <> "" Then
                                            'Esiste un indirizzo IP, lo proseguo:
                                            If Tran_ScriviIndirizzoIPInInterfaccia(ConnessioneSQLCorrente, TransazioneSQL, StringaErrore, SIDOperatore, DataModifica, SIDOrganizzazione, SIDHardware, SIDInterfaccia, IP) = False Then
                                                ErroreFunzione = True
                                                Exit For
                                            End If
                                        End If
                                        If ErroreFunzione = True Then
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        End If
                        ' Carries an error from the IP loops or the lookup out of the interface
                        ' loop, so no further node is processed.
                        If ErroreFunzione = True Then Exit For
                    Next
                End If
            End If
        End If
        ' True only when no step flagged an error. With a Nothing InterfacceXML, nothing runs and
        ' the result is True.
        Return (ErroreFunzione = False)
    End Function

#End Region

End Module
