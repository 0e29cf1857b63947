' Writes small XML files with the .lxo extension that point to a contract by server, database,
' organization and contract identifiers, and writes a text file for the change list. It also runs
' a set of SQL Server lookups that turn identifiers into display text, an alternative contact or
' an icon image. The contract writers first get SIDPadre from LeggiPosizioneContratto, then use it
' to read the contract description, which ModificaCaratteriErrati turns into a usable file name.
' Each lookup opens its own connection from StringaConnessione, runs one or more SELECTs and reads
' only the first row. Errors from opening the connection or running a query are caught and turned
' into a message string, an ELIMINATO marker, False or Nothing. ShowHelp asks IsAdministrator
' before it opens help.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Imports System.Xml
Imports System.IO
Imports System.Text

Partial Public Class ModuliComuni
#Region "Dichiarazione variabili"
#End Region

    ''' <summary>
    ''' Asks the user where to save the contract object. It writes nothing if the contract position
    ''' cannot be read or the dialog is cancelled. The contract description is used only as the
    ''' suggested file name. The file itself holds identifiers only, inside the attributes of one
    ''' root element.
    ''' </summary>
    Public Sub SalvaOggettoContrattoXML(
         ByVal NomeServer As String,
         ByVal NomeDataBase As String,
         ByVal SIDOrganizzazione As System.Guid,
         ByVal SIDContratto As System.Guid
     )
        Dim Documento As New XmlDocument
        Dim SFD As New SaveFileDialog
        Dim CodifTesto As Encoding
        Dim TipoDOC As TipiOggettoXML
        Dim DescrizioneContratto As String
        Dim SIDPadre As Guid
        Dim Messaggio As String
        Dim Risultato As Boolean
        Dim XmlTW As XmlTextWriter
        DescrizioneContratto = ""
        Messaggio = ""
        TipoDOC = TipiOggettoXML.CONTRATTO
        CodifTesto = System.Text.Encoding.UTF8
        ' The returned flag decides whether anything else happens. SIDPadre has no value before
        ' this call and is passed on to the description lookup below, so the two calls must stay
        ' in this order.
        Risultato = LeggiPosizioneContratto(
            NomeServer,
            NomeDataBase,
            Me.ConnectionTimeOut_internal,
            SIDOrganizzazione,
            SIDContratto,
            SIDPadre,
            Messaggio
        )
        ' On failure the user sees Messaggio as it was returned, and the dialog is never shown.
        If Risultato = False Then
            MsgBox(Messaggio, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Exit Sub
        End If
        DescrizioneContratto = LeggiDescrizioneContratto350(
            NomeServer,
            NomeDataBase,
            SIDOrganizzazione,
            SIDPadre,
            SIDContratto
        )
        ' The description becomes the default file name, so characters not allowed in file names
        ' are replaced. For example, "Sede: 2/A" becomes "Sede- 2-A".
        DescrizioneContratto = Me.ModificaCaratteriErrati(DescrizioneContratto)
        ' With DefaultExt set, the dialog adds .lxo when the user types a name without an
        ' extension.
        SFD.DefaultExt = "lxo"
        SFD.Filter = My.Resources.File_oggetto_di_LanleRix & " (*.lxo)|*.lxo"
        SFD.FilterIndex = 1
        SFD.RestoreDirectory = False
        SFD.FileName = DescrizioneContratto
        ' Any result other than OK, such as Cancel, leaves the method without writing a file or
        ' showing a message.
        If SFD.ShowDialog = DialogResult.OK Then
            ' XmlTextWriter creates the file, or truncates an existing one, at the chosen path
            ' using UTF-8.
            XmlTW = New XmlTextWriter(SFD.FileName, CodifTesto)
            XmlTW.Formatting = Formatting.Indented
            ' The declaration is written explicitly so that the encoding it names matches the
            ' writer's encoding.
            XmlTW.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
            XmlTW.WriteComment("Oggetto LanleRix")
            'Radice
            XmlTW.WriteStartElement("Oggetto")
            XmlTW.WriteStartAttribute("VersioneMinima")
            XmlTW.WriteString("3.5.0")
            XmlTW.WriteEndAttribute()
            XmlTW.WriteStartAttribute("TipoOggetto")
            ' CByte turns the enum into its numeric value, which is then passed as text. The
            ' attribute therefore holds a decimal number, not the member name.
            XmlTW.WriteString(CByte(TipoDOC))
            XmlTW.WriteEndAttribute()
            XmlTW.WriteStartAttribute("NomeServer")
            XmlTW.WriteString(NomeServer)
            XmlTW.WriteEndAttribute()
            XmlTW.WriteStartAttribute("NomeDataBase")
            XmlTW.WriteString(NomeDataBase)
            XmlTW.WriteEndAttribute()
            XmlTW.WriteStartAttribute("SIDOrganizzazione")
            ' Guid.ToString with no format gives 32 hex digits in hyphenated groups, without
            ' braces.
            XmlTW.WriteString(SIDOrganizzazione.ToString)
            XmlTW.WriteEndAttribute()
            XmlTW.WriteStartAttribute("SIDContratto")
            XmlTW.WriteString(SIDContratto.ToString)
            XmlTW.WriteEndAttribute()
            ' Closing the root element completes the document. No other elements are written, so
            ' server, database, organization and contract are all a reader gets.
            XmlTW.WriteEndElement()
            ' Flush and Close release the file handle before the confirmation box, so the file is
            ' complete on disk while the message is shown.
            XmlTW.Flush()
            XmlTW.Close()
            MsgBox(My.Resources.L_oggetto_è_stato_salvato, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Same XML content as SalvaOggettoContrattoXML, but it needs no user interaction. The file
    ''' goes into the user's internet cache folder. The full path is the return value, and the file
    ''' name without extension comes back through NomeFileAllegato. If the position lookup fails, it
    ''' returns "" and leaves NomeFileAllegato unchanged, so an empty result tells the caller that
    ''' nothing was written.
    ''' </summary>
    Public Function SalvaOggettoContrattoXMLPerAllegatoMail(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal SIDOrganizzazione As System.Guid,
        ByVal SIDContratto As System.Guid,
        ByRef NomeFileAllegato As String
    ) As String
        Dim Documento As New XmlDocument
        Dim CodifTesto As Encoding
        Dim TipoDOC As TipiOggettoXML
        Dim SIDPadre As Guid
        Dim Messaggio As String
        Dim Risultato As Boolean
        Dim XmlTW As XmlTextWriter
        Dim NomeEPercorsoFileAllegato As String
        Messaggio = ""
        TipoDOC = TipiOggettoXML.CONTRATTO
        CodifTesto = System.Text.Encoding.UTF8
        NomeEPercorsoFileAllegato = ""
        ' The same position and description sequence as the dialog version: SIDPadre must come
        ' from this call before the description can be read.
        Risultato = LeggiPosizioneContratto(
            NomeServer,
            NomeDataBase,
            Me.ConnectionTimeOut_internal,
            SIDOrganizzazione,
            SIDContratto,
            SIDPadre,
            Messaggio
        )
        If Risultato = False Then
            MsgBox(Messaggio, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Return NomeEPercorsoFileAllegato
        End If
        ' The ByRef output is filled here, so after a successful call it holds the sanitized
        ' description without ".lxo".
        NomeFileAllegato = LeggiDescrizioneContratto350(
            NomeServer,
            NomeDataBase,
            SIDOrganizzazione,
            SIDPadre,
            SIDContratto
        )
        ' Sanitizing also removes backslashes, so the name cannot create a subfolder. For example,
        ' "Rete\Sede" becomes "Rete-Sede" and the file lands directly in the cache folder as
        ' Rete-Sede.lxo.
        NomeFileAllegato = Me.ModificaCaratteriErrati(NomeFileAllegato)
        'Costruisce una path calcolabile esattamente come Outlook
        NomeEPercorsoFileAllegato =
            Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\" &
            NomeFileAllegato & ".lxo"
        ' Two contracts with the same description map to the same path, so a later call replaces
        ' the file written by an earlier one.
        If System.IO.File.Exists(NomeEPercorsoFileAllegato) Then
            System.IO.File.Delete(NomeEPercorsoFileAllegato)
        End If
        XmlTW = New XmlTextWriter(NomeEPercorsoFileAllegato, CodifTesto)
        XmlTW.Formatting = Formatting.Indented
        XmlTW.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
        XmlTW.WriteComment("Oggetto LanleRix")
        'Radice
        XmlTW.WriteStartElement("Oggetto")
        XmlTW.WriteStartAttribute("VersioneMinima")
        XmlTW.WriteString("3.5.0")
        XmlTW.WriteEndAttribute()
        XmlTW.WriteStartAttribute("TipoOggetto")
        XmlTW.WriteString(CByte(TipoDOC))
        XmlTW.WriteEndAttribute()
        XmlTW.WriteStartAttribute("NomeServer")
        XmlTW.WriteString(NomeServer)
        XmlTW.WriteEndAttribute()
        XmlTW.WriteStartAttribute("NomeDataBase")
        XmlTW.WriteString(NomeDataBase)
        XmlTW.WriteEndAttribute()
        XmlTW.WriteStartAttribute("SIDOrganizzazione")
        XmlTW.WriteString(SIDOrganizzazione.ToString)
        XmlTW.WriteEndAttribute()
        XmlTW.WriteStartAttribute("SIDContratto")
        XmlTW.WriteString(SIDContratto.ToString)
        XmlTW.WriteEndAttribute()
        XmlTW.WriteEndElement()
        XmlTW.Flush()
        XmlTW.Close()
        ' The path is returned only after Close, so the caller gets a file that is already fully
        ' written and no longer locked by the writer.
        Return NomeEPercorsoFileAllegato
    End Function

    ''' <summary>
    ''' Builds a string of length characters, each picked independently and uniformly from the 62
    ''' letters and digits in CHARS. A length of zero or less skips the loop and returns "".
    ''' </summary>
    Public Function GenerateRandomString(ByVal length As Integer) As String
        Const CHARS As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789"
        Dim rnd As New Random()
        Dim res As New System.Text.StringBuilder()
        Dim cont As Integer
        Dim indice As Integer

        cont = 1
        While cont <= length
            ' Next(62) returns 0 to 61, which matches the zero-based indices of CHARS, so every
            ' character can be chosen. For length 3 the loop runs with cont set to 1, 2 and 3 and
            ' appends three characters.
            indice = rnd.Next(CHARS.Length)
            res.Append(CHARS(indice))
            cont = cont + 1
        End While

        Return res.ToString()
    End Function

    ''' <summary>
    ''' Writes TestoFile to the internet cache folder and returns the full path. No extension is
    ''' added, so NomeFile must already include one. TestoFile is only read here. File.WriteAllText
    ''' writes UTF-8 without a byte order mark.
    ''' </summary>
    Public Function SalvaOggettoHTMLPerElencoModifiche(
        ByRef TestoFile As StringBuilder,
        ByVal NomeFile As String
    ) As String
        Dim NomeEPercorsoFileAllegato As String

        NomeEPercorsoFileAllegato = ""
        ' As with the contract attachment, illegal characters become hyphens, so "Modifiche
        ' 1/2.htm" is written as "Modifiche 1-2.htm" directly in the cache folder.
        NomeFile = ModificaCaratteriErrati(NomeFile)
        'Costruisce una path calcolabile esattamente come Outlook
        NomeEPercorsoFileAllegato =
            Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\" &
            NomeFile
        ' An earlier file with the same name is removed first, so the returned path always holds
        ' the text from this call.
        If System.IO.File.Exists(NomeEPercorsoFileAllegato) Then
            System.IO.File.Delete(NomeEPercorsoFileAllegato)
        End If
        File.WriteAllText(NomeEPercorsoFileAllegato, TestoFile.ToString)
        Return NomeEPercorsoFileAllegato
    End Function

    ''' <summary>
    ''' Builds a line of the form: type, manufacturer, model, then the quoted description with the
    ''' NetBIOS name in parentheses. The hardware row itself is required. If the connection or that
    ''' query fails, the text of the exception is returned. If the row is missing, "ELIMINATO: "
    ''' plus the id is returned. Each of the three lookups that follow falls back to its own id in
    ''' braces, so a partial result is still produced.
    ''' </summary>
    Public Function StringaDescrizioneHardwareEstesa(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal SIDOrganizzazione As System.Guid,
        ByVal SIDHardware As System.Guid
    ) As String
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim SQLString As String
        Dim Tabella As SqlDataReader = Nothing
        Dim ErroreRilevato As Boolean
        Dim Descrizione As String
        Dim NomeNetBIOS As String
        Dim SIDTipoHardware As Guid
        Dim DescrizioneTipoHardware As String
        Dim SIDProduttoreHardware As Guid
        Dim DescrizioneProduttoreHardware As String
        Dim SIDModelloHardware As Guid
        Dim DescrizioneModelloHardware As String
        Dim HardwareTrovato As Boolean
        Dim StringaDescrizione As String
        Dim ApiciDescrizone As String

        ' Assigning to the function name sets the return value, so "" is returned unless a later
        ' step overwrites it.
        StringaDescrizioneHardwareEstesa = ""
        ErroreRilevato = False
        HardwareTrovato = False
        StringaDescrizione = ""
        ' ChrW(34) is the double quote character, used to wrap the hardware description.
        ApiciDescrizone = CStr(ChrW(34))
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ExSQL As Exception
            ErroreRilevato = True
            StringaDescrizioneHardwareEstesa = ExSQL.Message
        End Try
        If ErroreRilevato = False Then
            SQLString = "Select DescrizioneHardware, NomeNetBIOS, SIDTipoHardware,"
            SQLString &= " SIDProduttoreHardware, SIDModelloHardware"
            SQLString &= " from Hardware"
            SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLString &= "   and SIDHardware = '" & SIDHardware.ToString & "'"
            Comando = New SqlCommand(SQLString, Connessione)
            Try
                Tabella = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreRilevato = True
                StringaDescrizioneHardwareEstesa = ex.Message
            End Try
            If ErroreRilevato = False Then
                With Tabella
                    ' Only the first row is read. The organization and hardware ids are expected
                    ' to select a single record.
                    If .HasRows Then
                        'Elemento trovato
                        .Read()
                        Descrizione = Trim(.GetString(0))
                        NomeNetBIOS = Trim(.GetString(1))
                        SIDTipoHardware = .GetGuid(2)
                        SIDProduttoreHardware = .GetGuid(3)
                        SIDModelloHardware = .GetGuid(4)
                        ' A blank description is left empty and not wrapped, so the output never
                        ' contains an empty pair of quotes.
                        If Descrizione <> "" Then
                            Descrizione = ApiciDescrizone & Descrizione & ApiciDescrizone
                        End If
                        ' With description "PC01" and NetBIOS "WS01" the result is "PC01" in
                        ' quotes followed by " (WS01)". With an empty description it is just
                        ' "(WS01)", with no leading space.
                        If NomeNetBIOS <> "" Then
                            If Descrizione <> "" Then
                                Descrizione &= " (" & NomeNetBIOS & ")"
                            Else
                                Descrizione &= "(" & NomeNetBIOS & ")"
                            End If
                        End If
                    Else
                        'Hardware non trovato (Accade con gli elementi eliminati)
                        ErroreRilevato = True
                        ' Setting the error flag skips the type, manufacturer and model lookups,
                        ' so the caller receives only this marker.
                        StringaDescrizioneHardwareEstesa =
                            My.Resources.ELIMINATO & ": " & SIDHardware.ToString
                    End If
                    ' Each reader is closed before the next command runs on the same connection. A
                    ' SqlConnection without multiple active result sets allows only one open
                    ' reader.
                    .Close()
                End With
                If ErroreRilevato = False Then
                    SQLString = "Select DescrizioneTipoHardware"
                    SQLString &= " from TipiHardware"
                    SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SQLString &= "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    Comando = New SqlCommand(SQLString, Connessione)
                    Try
                        Tabella = Comando.ExecuteReader()
                    Catch ex As Exception
                        ErroreRilevato = True
                    End Try
                    If ErroreRilevato = False Then
                        With Tabella
                            If .HasRows Then
                                'Elemento trovato
                                .Read()
                                DescrizioneTipoHardware = Trim(.GetString(0))
                            Else
                                'Tipo hardware non trovato (Accade con gli elementi eliminati)
                                ErroreRilevato = True
                            End If
                            .Close()
                        End With
                    End If
                    ' A missing or failing type lookup is not fatal. The flag is reset so the
                    ' manufacturer and model lookups still run, and the type shows as its GUID
                    ' inside braces.
                    If ErroreRilevato = True Then
                        'Sicuramente i dati non accessibili sono inconsistenti o illeggibili
                        ErroreRilevato = False
                        DescrizioneTipoHardware = "{" & SIDTipoHardware.ToString & "}"
                    End If
                    SQLString = "Select DescrizioneProduttore"
                    SQLString &= " from ProduttoriHardware"
                    SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' Manufacturers are looked up by type as well as by their own id. A
                    ' manufacturer id on its own, without the matching type, finds no row.
                    SQLString &= "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    SQLString &= "   and SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    Comando = New SqlCommand(SQLString, Connessione)
                    Try
                        Tabella = Comando.ExecuteReader()
                    Catch ex As Exception
                        ErroreRilevato = True
                    End Try
                    If ErroreRilevato = False Then
                        With Tabella
                            If .HasRows Then
                                'Elemento trovato
                                .Read()
                                DescrizioneProduttoreHardware = Trim(.GetString(0))
                            Else
                                'Produttore non trovato (Accade con gli elementi eliminati)
                                ErroreRilevato = True
                            End If
                            .Close()
                        End With
                    End If
                    ' The same fallback as for the type: the id in braces, with the flag cleared
                    ' so the model lookup still runs.
                    If ErroreRilevato = True Then
                        'Sicuramente i dati non accessibili sono inconsistenti o illeggibili
                        ErroreRilevato = False
                        DescrizioneProduttoreHardware = "{" & SIDProduttoreHardware.ToString & "}"
                    End If
                    SQLString = "Select DescrizioneModello"
                    SQLString &= " from ModelliHardware"
                    SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SQLString &= "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    SQLString &= "   and SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    ' A model is identified by the full chain of type, manufacturer and model ids.
                    SQLString &= "   and SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                    Comando = New SqlCommand(SQLString, Connessione)
                    Try
                        Tabella = Comando.ExecuteReader()
                    Catch ex As Exception
                        ErroreRilevato = True
                    End Try
                    If ErroreRilevato = False Then
                        With Tabella
                            If .HasRows Then
                                'Elemento trovato
                                .Read()
                                DescrizioneModelloHardware = Trim(.GetString(0))
                            Else
                                'Modello non trovato (Accade con gli elementi eliminati)
                                ErroreRilevato = True
                            End If
                            .Close()
                        End With
                    End If
                    If ErroreRilevato = True Then
                        'Sicuramente i dati non accessibili sono inconsistenti o illeggibili
                        ErroreRilevato = False
                        DescrizioneModelloHardware = "{" & SIDModelloHardware.ToString & "}"
                    End If
                    ' Example: type "Notebook", manufacturer "ProdA", model "M1" and description
                    ' "PC01" with NetBIOS "WS01" give Notebook ProdA M1, then "PC01" in quotes,
                    ' then (WS01). When the description part is empty, Trim removes the trailing
                    ' space.
                    StringaDescrizioneHardwareEstesa =
                    Trim(
                        DescrizioneTipoHardware & " " &
                        DescrizioneProduttoreHardware & " " &
                        DescrizioneModelloHardware & " " &
                        Descrizione
                    )
                End If
            End If
            ' The connection is closed only on the path where it was opened.
            Connessione.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns the trimmed description of a workstation type. A NULL column gives "". A connection
    ''' or query error returns the exception text, and a missing row returns "ELIMINATO: " plus the
    ''' id, so the caller cannot tell a description from an error by the string alone.
    ''' </summary>
    Public Function LeggiDescrizioneTipoPostazione(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal SIDOrganizzazione As System.Guid,
        ByVal SIDTipoPostazione As System.Guid
    ) As String
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim SQLString As String
        Dim Tabella As SqlDataReader = Nothing
        Dim ErroreRilevato As Boolean
        Dim DescrizioneTipoPostazione As String

        LeggiDescrizioneTipoPostazione = ""
        ErroreRilevato = False
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ExSQL As Exception
            ErroreRilevato = True
            LeggiDescrizioneTipoPostazione = ExSQL.Message
        End Try
        If ErroreRilevato = False Then
            SQLString = "Select DescrizioneTipoPostazione"
            SQLString &= " from TipiPostazione"
            SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLString &= "   and SIDTipoPostazione = '" & SIDTipoPostazione.ToString & "'"
            Comando = New SqlCommand(SQLString, Connessione)
            Try
                Tabella = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreRilevato = True
                LeggiDescrizioneTipoPostazione = ex.Message
            End Try
            If ErroreRilevato = False Then
                With Tabella
                    If .HasRows Then
                        'Elemento trovato
                        .Read()
                        ' The NULL check comes before GetString, which would otherwise throw on a
                        ' NULL value.
                        DescrizioneTipoPostazione = If(.IsDBNull(0), "", .GetString(0).Trim)
                        LeggiDescrizioneTipoPostazione = DescrizioneTipoPostazione
                    Else
                        'TipoPostazione non trovato (Accade con gli elementi eliminati)
                        ErroreRilevato = True
                        LeggiDescrizioneTipoPostazione =
                            My.Resources.ELIMINATO & ": " & SIDTipoPostazione.ToString
                    End If
                    .Close()
                End With
            End If
            Connessione.Close()
        End If
    End Function

    ''' <summary>
    ''' Reads the five alternative-contact fields of one call, identified by organization, call
    ''' type, year and number. Returns True only when a row is read. If the connection or query
    ''' fails, the ByRef outputs keep their incoming values. If no row matches, all five are cleared
    ''' to "".
    ''' </summary>
    Public Function CaricaContattoAlternativoDaChiamata(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal SIDOrganizzazione As System.Guid,
        ByVal SIDTipoChiamata As System.Guid,
        ByVal AnnoRiferimento As Short,
        ByVal NumeroChiamata As Integer,
        ByRef NomeContattoAlternativo As String,
        ByRef TelefonoContattoAlternativo As String,
        ByRef EMailContattoAlternativo As String,
        ByRef IndirizzoContattoAlternativo As String,
        ByRef NoteContattoAlternativo As String
    ) As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim SQLString As String
        Dim Tabella As SqlDataReader = Nothing
        Dim ErroreRilevato As Boolean
        Dim i As Integer

        CaricaContattoAlternativoDaChiamata = False
        SQLString = ""
        ErroreRilevato = False
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ExSQL As Exception
            ErroreRilevato = True
        End Try
        If ErroreRilevato = False Then
            SQLString = "Select NomeContattoAlternativo, TelefonoContattoAlternativo, eMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo"
            SQLString &= " from StoricoChiamate"
            SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLString &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
            ' The year and number are numeric columns, so they are appended without quotes, unlike
            ' the GUIDs.
            SQLString &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
            SQLString &= "   and NumeroChiamata = " & NumeroChiamata.ToString
            Comando = New SqlCommand(SQLString, Connessione)
            Try
                Tabella = Comando.ExecuteReader()
            Catch ex As Exception
                'La tabella è vuota o c'è stato un errore
                ErroreRilevato = True
                ' The jump skips the reader handling but still reaches Connessione.Close, so a
                ' failed query does not leave the connection open.
                GoTo NoKill
            End Try
            If ErroreRilevato = False Then
                With Tabella
                    If .HasRows = True Then
                        .Read()
                        ' The index follows the column order of the SELECT: 0 is the name, 1 the
                        ' phone, 2 the e-mail, 3 the address and 4 the notes. Reordering the
                        ' columns requires reordering these reads.
                        i = 0
                        NomeContattoAlternativo = .GetString(i).Trim
                        i += 1
                        TelefonoContattoAlternativo = .GetString(i).Trim
                        i += 1
                        EMailContattoAlternativo = .GetString(i).Trim
                        i += 1
                        IndirizzoContattoAlternativo = .GetString(i).Trim
                        i += 1
                        NoteContattoAlternativo = .GetString(i).Trim
                    Else
                        ' No matching call counts as a failure, so the function returns False even
                        ' though the outputs are now valid empty strings.
                        ErroreRilevato = True
                        NomeContattoAlternativo = ""
                        TelefonoContattoAlternativo = ""
                        EMailContattoAlternativo = ""
                        IndirizzoContattoAlternativo = ""
                        NoteContattoAlternativo = ""
                    End If
                    .Close()
                End With
            End If
    NoKill:
            Connessione.Close()
        End If
        ' True only when the connection, the query and the row read all succeeded.
        Return Not ErroreRilevato
    End Function

    ''' <summary>
    ''' Two-step lookup: the workstation gives its type, then the type gives the TipoIcona bytes,
    ''' which are decoded into an image. Nothing is returned when any step fails, when either row is
    ''' missing, or when the stored value cannot be read as bytes.
    ''' </summary>
    Public Function IconaTipoPostazione(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal SIDOrganizzazione As System.Guid,
        ByVal SIDPostazione As System.Guid
    ) As System.Drawing.Image
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Tabella As SqlDataReader = Nothing
        Dim ErroreRilevato As Boolean
        Dim SQLString As String
        Dim Icona() As Byte
        Dim ms As New MemoryStream()
        ' GUID_NULLO stays in place only until the first query supplies the type. The second query
        ' runs only when that read succeeded.
        Dim SIDTipoPostazione As Guid = GUID_NULLO
        IconaTipoPostazione = Nothing
        ErroreRilevato = False
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ExSQL As Exception
            ErroreRilevato = True
        End Try
        If ErroreRilevato = False Then
            'Cerco il tipo della postazione
            SQLString = "Select SIDTipoPostazione"
            SQLString &= " from Postazioni"
            SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLString &= "   and SIDPostazione = '" & SIDPostazione.ToString & "'"
            Comando = New SqlCommand(SQLString, Connessione)
            Try
                Tabella = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreRilevato = True
            End Try
            If ErroreRilevato = False Then
                With Tabella
                    If .HasRows = True Then
                        'Elemento trovato
                        .Read()
                        SIDTipoPostazione = .GetGuid(0)
                    Else
                        'Elemento non trovato (Accade con gli elementi eliminati)
                        ErroreRilevato = True
                    End If
                    .Close()
                End With
                If ErroreRilevato = False Then
                    SQLString = "Select TipoIcona"
                    SQLString &= " from TipiPostazione"
                    SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SQLString &= "   and SIDTipoPostazione = '" & SIDTipoPostazione.ToString & "'"
                    Comando = New SqlCommand(SQLString, Connessione)
                    Try
                        Tabella = Comando.ExecuteReader()
                    Catch ex As Exception
                        ErroreRilevato = True
                    End Try
                    If ErroreRilevato = False Then
                        With Tabella
                            If .HasRows = True Then
                                .Read()
                                Try
                                    ' GetValue returns an Object, and assigning it to a Byte array
                                    ' converts it at run time. A NULL or non-binary value throws
                                    ' here and is caught, so the result stays Nothing.
                                    Icona = .GetValue(0)
                                Catch ex As Exception
                                    ErroreRilevato = True
                                End Try
                                If ErroreRilevato = False Then
                                    ' The bytes go into a MemoryStream that is not disposed. A
                                    ' GDI+ image created from a stream needs that stream to remain
                                    ' open for as long as the image is used.
                                    ms.Write(Icona, 0, Icona.Length)
                                    IconaTipoPostazione = Drawing.Image.FromStream(ms)
                                End If
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If
            Connessione.Close()
        End If
    End Function

    ''' <summary>
    ''' Same two-step pattern as IconaTipoPostazione, but it goes from the hardware item through the
    ''' Hardware table to TipoIcona in TipiHardware.
    ''' </summary>
    Public Function IconaTipoHardware(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal SIDOrganizzazione As System.Guid,
        ByVal SIDHardware As System.Guid
    ) As System.Drawing.Image
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Tabella As SqlDataReader = Nothing
        Dim ErroreRilevato As Boolean
        Dim SQLString As String
        Dim Icona() As Byte
        Dim ms As New MemoryStream()
        Dim SIDTipoHardware As Guid = GUID_NULLO
        IconaTipoHardware = Nothing
        ErroreRilevato = False
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ExSQL As Exception
            ErroreRilevato = True
        End Try
        If ErroreRilevato = False Then
            'Cerco il tipo dell'(hardware)
            SQLString = "Select SIDTipoHardware"
            SQLString &= " from Hardware"
            SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLString &= "   and SIDHardware = '" & SIDHardware.ToString & "'"
            Comando = New SqlCommand(SQLString, Connessione)
            Try
                Tabella = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreRilevato = True
            End Try
            If ErroreRilevato = False Then
                With Tabella
                    If .HasRows = True Then
                        'Elemento trovato
                        .Read()
                        SIDTipoHardware = .GetGuid(0)
                    Else
                        'Elemento non trovato (Accade con gli elementi eliminati)
                        ErroreRilevato = True
                    End If
                    .Close()
                End With
                If ErroreRilevato = False Then
                    SQLString = "Select TipoIcona"
                    SQLString &= " from TipiHardware"
                    SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SQLString &= "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    Comando = New SqlCommand(SQLString, Connessione)
                    Try
                        Tabella = Comando.ExecuteReader()
                    Catch ex As Exception
                        ErroreRilevato = True
                    End Try
                    If ErroreRilevato = False Then
                        With Tabella
                            If .HasRows = True Then
                                .Read()
                                Try
                                    ' As for workstation types, a NULL or non-binary TipoIcona
                                    ' ends up as a caught conversion error and the result is
                                    ' Nothing.
                                    Icona = .GetValue(0)
                                Catch ex As Exception
                                    ErroreRilevato = True
                                End Try
                                If ErroreRilevato = False Then
                                    ms.Write(Icona, 0, Icona.Length)
                                    IconaTipoHardware = Drawing.Image.FromStream(ms)
                                End If
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If
            Connessione.Close()
        End If
    End Function

    ''' <summary>
    ''' Same contract as LeggiDescrizioneTipoPostazione, for an enterprise service: a trimmed
    ''' description, "" for NULL, the exception text on error, or "ELIMINATO: " plus the id when no
    ''' row exists.
    ''' </summary>
    Public Function LeggiDescrizioneServizioEnterprise(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal SIDOrganizzazione As System.Guid,
        ByVal SIDServizioEnterprise As System.Guid
    ) As String
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim SQLString As String
        Dim Tabella As SqlDataReader = Nothing
        Dim ErroreRilevato As Boolean
        Dim DescrizioneServizioEnterprise As String

        LeggiDescrizioneServizioEnterprise = ""
        SQLString = ""
        ErroreRilevato = False
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ExSQL As Exception
            ErroreRilevato = True
            LeggiDescrizioneServizioEnterprise = ExSQL.Message
        End Try
        If ErroreRilevato = False Then
            SQLString = "Select DescrizioneServizioEnterprise"
            SQLString &= " from SEGruppiDiServiziServiziEnterprise"
            SQLString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLString &= "   and SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
            Comando = New SqlCommand(SQLString, Connessione)
            Try
                Tabella = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreRilevato = True
                LeggiDescrizioneServizioEnterprise = ex.Message
            End Try
            If ErroreRilevato = False Then
                With Tabella
                    If .HasRows Then
                        'Elemento trovato
                        .Read()
                        DescrizioneServizioEnterprise = If(.IsDBNull(0), "", Trim(.GetString(0)))
                        LeggiDescrizioneServizioEnterprise = DescrizioneServizioEnterprise
                    Else
                        'Servizio Enterprise eliminato
                        ErroreRilevato = True
                        LeggiDescrizioneServizioEnterprise = My.Resources.ELIMINATO & ": " & SIDServizioEnterprise.ToString
                    End If
                    .Close()
                End With
            End If
            Connessione.Close()
        End If
    End Function

    ''' <summary>
    ''' Builds the connection string used by every lookup here. It uses Windows integrated
    ''' authentication, so it contains no user name or password. Connect Timeout is in seconds:
    ''' server "SRV", database "DB" and a timeout of 15 give Persist Security Info=False;Integrated
    ''' Security=SSPI;database=DB;server=SRV;Connect Timeout=15.
    ''' </summary>
    Public Function StringaConnessione(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String
    ) As String

        StringaConnessione = "Persist Security Info=False;"
        StringaConnessione &= "Integrated Security=SSPI;"
        StringaConnessione &= "database=" & NomeDataBase & ";"
        StringaConnessione &= "server=" & NomeServer & ";"
        StringaConnessione &= "Connect Timeout=" & Me.ConnectionTimeOut_internal
    End Function

    ''' <summary>
    ''' Replaces each of the nine characters that Windows does not allow in file names with a
    ''' hyphen, one for one, so the length is unchanged. For example, "a/b:c?" becomes "a-b-c-". Len
    ''' of Nothing or "" is 0, so both return "". Control characters pass through untouched.
    ''' </summary>
    Public Function ModificaCaratteriErrati(Stringa As String) As String
        Dim i As Integer
        Dim strTemp As String

        strTemp = ""
        For i = 1 To Len(Stringa)
            ' Mid is 1-based, which is why the loop runs from 1 to Len and not from 0.
            Select Case Mid(Stringa, i, 1)
                ' Four quote characters in a row in VB make a one-character string holding a
                ' double quote.
                Case "/", "\", ":", "*", "?", """", "<", ">", "|"
                    strTemp &= "-"
                Case Else
                    strTemp &= Mid(Stringa, i, 1)
            End Select
        Next
        Return strTemp
    End Function

    ''' <summary>
    ''' Returns True when the current Windows identity is in the built-in Administrators role. Under
    ''' User Account Control an unelevated token does not report that role, so this effectively
    ''' means running elevated. Any exception while reading the identity gives False.
    ''' </summary>
    Public Function IsAdministrator() As Boolean
        Dim result As Boolean
        Dim identity As System.Security.Principal.WindowsIdentity
        Dim principal As System.Security.Principal.WindowsPrincipal

        Try
            identity = System.Security.Principal.WindowsIdentity.GetCurrent
            principal = New System.Security.Principal.WindowsPrincipal(identity)
            result = principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)
        Catch Ex As System.Exception
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' When the process is elevated, it shows a warning and never calls Help.ShowHelp. Otherwise
    ''' all four arguments are passed on unchanged.
    ''' </summary>
    Public Sub ShowHelp(parent As System.Windows.Forms.Control, URL As String, Keyword As String, Parameter As Object)
        Select Case IsAdministrator()
            Case True
                MsgBox(
                    My.Resources.Non_è_possibile_visualizzare_la_guida_quando_l_applicazione_è_eseguita_con_privilegi_amministrativi,
                    MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly,
                    My.Resources.Attenzione
                )
            Case Else
                Help.ShowHelp(parent, URL, Keyword, Parameter)
        End Select
    End Sub

End Class
