' Writes small ".lxo" XML reference files that point to a single record (a workstation, ticket,
' hardware item, enterprise service or supplier) in a given server and database, rather than
' copying the record itself. Each object type has two routines. One builds a default file name,
' lets the user choose where to save through a SaveFileDialog and confirms with a message box. The
' other writes the same content into the InternetCache folder and returns the path so it can be
' attached to an email. All of them share one layout: an XML declaration, a comment, then one
' empty "Oggetto" element whose attributes carry the minimum version, the numeric object type, the
' server, the database, the organization and the object's own keys. No routine catches exceptions,
' so failures in the description lookups, the file name cleanup or file I/O reach the caller.
Imports System.Data.sqlClient
Imports System.DateTime
Imports LanleRix.Utility.Cultura
Imports LanleRix.Utility.GestioneDati
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO
Imports System.Xml
Imports LanleRix.ModuliComuni.StringheDiErrore
Imports LanleRix.ModuliComuni.CancellazioneRecord
Imports LanleRix.Utility.ExcelExport
Imports LanleRix.ModuliComuni.ExcelModuliComuni
Imports LanleRix.Sicurezza.MngUtenti
Imports System.ComponentModel.TypeConverter

Partial Public Class ModuliComuni
    '
    'Funzioni pubbliche dell'assembly
    '

#Region " ***** Salvataggio oggetti XML ***** "
#Region "Postazione"
    ''' <summary>
    ''' Saves a workstation reference chosen by the user. The default file name comes from the
    ''' workstation description, and the XML is written only if the dialog returns OK. Cancelling
    ''' writes nothing and shows no message.
    ''' </summary>
    Public Sub SalvaOggettoPostazioneXML(
           ByVal NomeServer As String,
           ByVal NomeDataBase As String,
           ByVal SIDOrganizzazione As Guid,
           ByVal SIDPostazione As Guid)

        Dim doc As New XmlDocument
        ' The dialog is created on each call, so no folder or file name carries over between calls
        ' through this object; RestoreDirectory below controls whether the process current
        ' directory is put back afterwards.
        Dim oSFD As New SaveFileDialog
        Dim PostazioneEncoding As System.Text.Encoding = System.Text.Encoding.UTF8()
        Dim PostazioneTipoOggetto As TipiOggettoXML = TipiOggettoXML.POSTAZIONE
        Dim PostazioneNomeFile As String = ""
        ' The database lookup runs before the dialog opens, so a slow or failing query delays or
        ' prevents the dialog entirely.
        PostazioneNomeFile = LeggiDescrizionePostazione(NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazione)
        ' The description may contain characters that are not allowed in a file name; it is passed
        ' through ModificaCaratteriErrati so it can be used as the dialog's suggested name.
        PostazioneNomeFile = ModificaCaratteriErrati(PostazioneNomeFile)
        ' DefaultExt makes the dialog append ".lxo" when the user types a name without an
        ' extension, and FilterIndex 1 selects the single filter entry (the index is 1-based).
        With oSFD
            .DefaultExt = "lxo"
            .Filter = My.Resources.File_oggetto_di_LanleRix & " (*.lxo)|*.lxo"
            .FilterIndex = 1
            ' With RestoreDirectory False, the folder the user browses to may stay as the process
            ' current directory after the dialog closes, which affects any later code that uses
            ' relative paths.
            .RestoreDirectory = False
            .FileName = PostazioneNomeFile
        End With
        ' Only the OK result writes the file; any other dialog result leaves the disk untouched.
        If oSFD.ShowDialog() = DialogResult.OK Then
            ' The writer creates the file at the chosen path, replacing an existing file of the
            ' same name that the user confirmed in the dialog. Encoding.UTF8 also writes a byte
            ' order mark at the start.
            Dim xmlTW As XmlTextWriter = New XmlTextWriter(oSFD.FileName, PostazioneEncoding)
            xmlTW.Formatting = Formatting.Indented

            ' version and define the encoding
            xmlTW.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
            ' The declaration written just above must remain the writer's first output, because an
            ' XML declaration is only valid at the very start of a document; the comment and root
            ' element follow it.
            xmlTW.WriteComment("Oggetto LanleRix")

            ' The whole object is one empty element with attributes. A reader needs the type code
            ' to know which key attribute (here SIDPostazione) to look for.
            xmlTW.WriteStartElement("Oggetto")
            xmlTW.WriteStartAttribute("VersioneMinima")
            ' VersioneMinima is a fixed string literal. Workstation, ticket and hardware files all
            ' write "2.5.0", while enterprise service and supplier files write "3.5.0".
            xmlTW.WriteString("2.5.0")
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("TipoOggetto")
            ' The enum is cast to Byte and then implicitly converted to its decimal text, so the
            ' attribute holds the numeric code of POSTAZIONE rather than the member name.
            xmlTW.WriteString(CType(PostazioneTipoOggetto, Byte))
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("NomeServer")
            xmlTW.WriteString(NomeServer)
            xmlTW.WriteEndAttribute()

            xmlTW.WriteStartAttribute("NomeDataBase")
            xmlTW.WriteString(NomeDataBase)
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("SIDOrganizzazione")
            ' Guid.ToString with no format gives the hyphenated 36-character form, which
            ' Guid.Parse can read back.
            xmlTW.WriteString(SIDOrganizzazione.ToString)
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("SIDPostazione")
            xmlTW.WriteString(SIDPostazione.ToString)
            xmlTW.WriteEndAttribute()
            ' This closes the "Oggetto" element. Because it has no children, the writer emits it
            ' as a self-closing tag.
            xmlTW.WriteEndElement()

            ' Close also flushes, but the explicit Flush keeps the buffered text and the file
            ' release as two visible steps; until Close runs, the file stays open and locked.
            xmlTW.Flush()
            xmlTW.Close()
            ' The confirmation appears only after Close, so when the user sees it the file is
            ' complete on disk.
            MsgBox(My.Resources.L_oggetto_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Builds the same workstation XML as SalvaOggettoPostazioneXML, but with no dialog. It returns
    ''' the full path of the written file, and through the ByRef NomeFileAllegato it returns the
    ''' cleaned name without folder or extension, for example to label the attachment.
    ''' </summary>
    Public Function SalvaOggettoPostazioneXMLPerAllegatoMail(
           ByVal NomeServer As String,
           ByVal NomeDataBase As String,
           ByVal SIDOrganizzazione As Guid,
           ByVal SIDPostazione As Guid, ByRef NomeFileAllegato As String) As String

        Dim doc As New XmlDocument
        Dim PostazioneEncoding As System.Text.Encoding = System.Text.Encoding.UTF8()
        Dim PostazioneTipoOggetto As TipiOggettoXML = TipiOggettoXML.POSTAZIONE
        Dim PercorsoFileAllegato As String = ""
        ' NomeFileAllegato is overwritten here, so any value the caller passed in is discarded.
        NomeFileAllegato = LeggiDescrizionePostazione(NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazione)
        NomeFileAllegato = ModificaCaratteriErrati(NomeFileAllegato)
        ' The path is the InternetCache folder, a backslash, the cleaned name and ".lxo". For
        ' example, a cleaned name of "PC01" gives "<InternetCache>\PC01.lxo". Two objects whose
        ' descriptions clean to the same text share one path.
        PercorsoFileAllegato = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\" & NomeFileAllegato & ".lxo"
        ' A file left over from an earlier call with the same name is deleted first, so the
        ' attachment always reflects the current arguments.
        If System.IO.File.Exists(PercorsoFileAllegato) Then
            System.IO.File.Delete(PercorsoFileAllegato)
        End If
        ' There is no OK check here: the file is always written, and a locked or unwritable path
        ' makes the writer constructor throw.
        Dim xmlTW As XmlTextWriter = New XmlTextWriter(PercorsoFileAllegato, PostazioneEncoding)
        xmlTW.Formatting = Formatting.Indented
        ' version and define the encoding
        xmlTW.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
        xmlTW.WriteComment("Oggetto LanleRix")
        xmlTW.WriteStartElement("Oggetto")
        xmlTW.WriteStartAttribute("VersioneMinima")
        xmlTW.WriteString("2.5.0")
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("TipoOggetto")
        ' The attribute set and order match the dialog variant, so a reader cannot tell whether a
        ' file was saved or attached.
        xmlTW.WriteString(CType(PostazioneTipoOggetto, Byte))
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("NomeServer")
        xmlTW.WriteString(NomeServer)
        xmlTW.WriteEndAttribute()

        xmlTW.WriteStartAttribute("NomeDataBase")
        xmlTW.WriteString(NomeDataBase)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("SIDOrganizzazione")
        xmlTW.WriteString(SIDOrganizzazione.ToString)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("SIDPostazione")
        xmlTW.WriteString(SIDPostazione.ToString)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteEndElement()

        xmlTW.Flush()
        xmlTW.Close()

        ' The caller receives the full path, which stays valid only until the next call for an
        ' object with the same cleaned name replaces that file.
        Return PercorsoFileAllegato

    End Function
#End Region
#Region "Chiamata"
    ''' <summary>
    ''' Saves a ticket reference in the layout that has no ticket-type key. The ticket is identified
    ''' only by its number and reference year within the organization.
    ''' </summary>
    Public Sub SalvaOggettoChiamataXML250(
            ByVal NomeServer As String,
            ByVal NomeDataBase As String,
            ByVal SIDOrganizzazione As Guid,
            ByVal AnnoRiferimento As Short,
            ByVal NumeroChiamata As Integer)

        Dim doc As New XmlDocument
        Dim oSFD As New SaveFileDialog
        Dim ChiamataNomeFile As String = ""
        Dim ChiamataEncoding As System.Text.Encoding = System.Text.Encoding.UTF8()
        Dim ChiamataTipoOggetto As TipiOggettoXML = TipiOggettoXML.CHIAMATA

        ' The name is the Ticket resource text, a space, the number, a hyphen and the year. For
        ' example, number 17 with year 24 gives "<Ticket> 17-24". The numeric values are converted
        ' to text implicitly by the concatenation.
        ChiamataNomeFile = My.Resources.Ticket & " " & NumeroChiamata & "-" & AnnoRiferimento
        ' The Ticket resource text is localized, so it is cleaned as well, in case a translation
        ' contains characters that are not valid in a file name.
        ChiamataNomeFile = ModificaCaratteriErrati(ChiamataNomeFile)
        With oSFD
            .DefaultExt = "lxo"
            .Filter = My.Resources.File_oggetto_di_LanleRix & " (*.lxo)|*.lxo"
            .FilterIndex = 1
            .RestoreDirectory = False
            .FileName = ChiamataNomeFile
        End With
        ' Cancelling the dialog skips both the write and the message box.
        If oSFD.ShowDialog() = DialogResult.OK Then
                Dim xmlTW As XmlTextWriter = New XmlTextWriter(oSFD.FileName, ChiamataEncoding)
                xmlTW.Formatting = Formatting.Indented

                ' version and define the encoding
                xmlTW.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
                xmlTW.WriteComment("Oggetto LanleRix")

                xmlTW.WriteStartElement("Oggetto")
                xmlTW.WriteStartAttribute("VersioneMinima")
                xmlTW.WriteString("2.5.0")
                xmlTW.WriteEndAttribute()
                xmlTW.WriteStartAttribute("TipoOggetto")
                ' TipoOggetto is CHIAMATA in both ticket layouts; the two layouts differ only in
                ' the presence of SIDTipoChiamata.
                xmlTW.WriteString(CType(ChiamataTipoOggetto, Byte))
                xmlTW.WriteEndAttribute()
                xmlTW.WriteStartAttribute("NomeServer")
                xmlTW.WriteString(NomeServer)
                xmlTW.WriteEndAttribute()
                xmlTW.WriteStartAttribute("NomeDataBase")
                xmlTW.WriteString(NomeDataBase)
                xmlTW.WriteEndAttribute()
                xmlTW.WriteStartAttribute("SIDOrganizzazione")
                xmlTW.WriteString(SIDOrganizzazione.ToString)
                xmlTW.WriteEndAttribute()
                xmlTW.WriteStartAttribute("AnnoRiferimento")
                ' AnnoRiferimento is a Short and is implicitly converted to its plain decimal
                ' text, with no padding or grouping.
                xmlTW.WriteString(AnnoRiferimento)
                xmlTW.WriteEndAttribute()
                xmlTW.WriteStartAttribute("NumeroChiamata")
                ' NumeroChiamata is written the same way as AnnoRiferimento; the pair, together
                ' with SIDOrganizzazione, is what identifies the ticket in this layout.
                xmlTW.WriteString(NumeroChiamata)
                xmlTW.WriteEndAttribute()
            xmlTW.WriteEndElement()
            xmlTW.Flush()
            xmlTW.Close()
            MsgBox(My.Resources.L_oggetto_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)

        End If
    End Sub

    ''' <summary>
    ''' Saves a ticket reference that also carries the ticket-type key. The ticket-type code is
    ''' looked up first, and it also leads the suggested file name.
    ''' </summary>
    Public Sub SalvaOggettoChiamataXML350(
            ByVal NomeServer As String,
            ByVal NomeDataBase As String,
            ByVal SIDOrganizzazione As Guid,
            ByVal SIDTipoChiamata As Guid,
            ByVal AnnoRiferimento As Short,
            ByVal NumeroChiamata As Integer)

        Dim doc As New XmlDocument
        Dim oSFD As New SaveFileDialog
        Dim ChiamataNomeFile As String = ""
        Dim ChiamataEncoding As System.Text.Encoding = System.Text.Encoding.UTF8()
        Dim CodiceTipoChiamata As String = ""
        Dim ChiamataTipoOggetto As TipiOggettoXML = TipiOggettoXML.CHIAMATA

        ' The code is read from the database using the organization and type keys; its value goes
        ' only into the file name, while the XML stores the type's Guid.
        CodiceTipoChiamata = LeggiCodiceTipoChiamata(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoChiamata)
        ' The order here is code, year, number, unlike the number-year order of the 250 routine.
        ' For example, code "HD", year 24 and number 17 give "<Ticket> HD-24-17".
        ChiamataNomeFile = My.Resources.Ticket & " " & CodiceTipoChiamata & "-" & AnnoRiferimento & "-" & NumeroChiamata
        ChiamataNomeFile = ModificaCaratteriErrati(ChiamataNomeFile)
        With oSFD
            .DefaultExt = "lxo"
            .Filter = My.Resources.File_oggetto_di_LanleRix & " (*.lxo)|*.lxo"
            .FilterIndex = 1
            .RestoreDirectory = False
            .FileName = ChiamataNomeFile
        End With
        If oSFD.ShowDialog() = DialogResult.OK Then
            Dim xmlTW As XmlTextWriter = New XmlTextWriter(oSFD.FileName, ChiamataEncoding)
            xmlTW.Formatting = Formatting.Indented

            ' version and define the encoding
            xmlTW.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
            xmlTW.WriteComment("Oggetto LanleRix")

            xmlTW.WriteStartElement("Oggetto")
            xmlTW.WriteStartAttribute("VersioneMinima")
            ' This layout still declares "2.5.0" as its minimum version, the same as the 250
            ' layout, even though it adds an attribute.
            xmlTW.WriteString("2.5.0")
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("TipoOggetto")
            xmlTW.WriteString(CType(ChiamataTipoOggetto, Byte))
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("NomeServer")
            xmlTW.WriteString(NomeServer)
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("NomeDataBase")
            xmlTW.WriteString(NomeDataBase)
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("SIDOrganizzazione")
            xmlTW.WriteString(SIDOrganizzazione.ToString)
            xmlTW.WriteEndAttribute()
            ' In this routine SIDTipoChiamata is written before AnnoRiferimento. XML attribute
            ' order has no meaning, so readers that look attributes up by name are unaffected.
            xmlTW.WriteStartAttribute("SIDTipoChiamata")
            xmlTW.WriteString(SIDTipoChiamata.ToString)
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("AnnoRiferimento")
            xmlTW.WriteString(AnnoRiferimento)
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("NumeroChiamata")
            xmlTW.WriteString(NumeroChiamata)
            xmlTW.WriteEndAttribute()
            xmlTW.WriteEndElement()
            xmlTW.Flush()
            xmlTW.Close()
            ' The message uses the same resources as every other routine, so the user cannot tell
            ' from it which object type was saved.
            MsgBox(My.Resources.L_oggetto_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)

        End If
    End Sub

    ''' <summary>
    ''' The attachment counterpart of SalvaOggettoChiamataXML250. It uses the same number-year file
    ''' name and the same attributes, writes to the InternetCache folder without a dialog, returns
    ''' the full path and passes back the cleaned name through NomeFileAllegato.
    ''' </summary>
    Public Function SalvaOggettoChiamataXMLPerAllegatoMail250(
           ByVal NomeServer As String,
           ByVal NomeDataBase As String,
           ByVal SIDOrganizzazione As Guid,
           ByVal AnnoRiferimento As Short,
           ByVal NumeroChiamata As Integer, ByRef NomeFileAllegato As String) As String

        Dim doc As New XmlDocument
        Dim ChiamataEncoding As System.Text.Encoding = System.Text.Encoding.UTF8()
        Dim ChiamataTipoOggetto As TipiOggettoXML = TipiOggettoXML.CHIAMATA
        Dim PercorsoFileAllegato As String = ""
        ' The name is computed the same way as in the dialog variant, so saving and attaching the
        ' same ticket produce the same file name.
        NomeFileAllegato = My.Resources.Ticket & " " & NumeroChiamata & "-" & AnnoRiferimento
        NomeFileAllegato = ModificaCaratteriErrati(NomeFileAllegato)
        PercorsoFileAllegato = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\" & NomeFileAllegato & ".lxo"
        ' Any older file at this path is removed before writing.
        If System.IO.File.Exists(PercorsoFileAllegato) Then
            System.IO.File.Delete(PercorsoFileAllegato)
        End If
        Dim xmlTW As XmlTextWriter = New XmlTextWriter(PercorsoFileAllegato, ChiamataEncoding)
        xmlTW.Formatting = Formatting.Indented

        ' version and define the encoding
        xmlTW.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
        xmlTW.WriteComment("Oggetto LanleRix")

        xmlTW.WriteStartElement("Oggetto")
        xmlTW.WriteStartAttribute("VersioneMinima")
        xmlTW.WriteString("2.5.0")
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("TipoOggetto")
        xmlTW.WriteString(CType(ChiamataTipoOggetto, Byte))
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("NomeServer")
        xmlTW.WriteString(NomeServer)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("NomeDataBase")
        xmlTW.WriteString(NomeDataBase)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("SIDOrganizzazione")
        xmlTW.WriteString(SIDOrganizzazione.ToString)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("AnnoRiferimento")
        xmlTW.WriteString(AnnoRiferimento)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("NumeroChiamata")
        xmlTW.WriteString(NumeroChiamata)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteEndElement()
        xmlTW.Flush()
        xmlTW.Close()

        ' Returned only after Close, so the caller can attach or read the file straight away.
        Return PercorsoFileAllegato
    End Function

    ''' <summary>
    ''' The attachment counterpart of SalvaOggettoChiamataXML350. It looks up the ticket-type code
    ''' for the name, writes the same attributes to the InternetCache folder and returns the full
    ''' path.
    ''' </summary>
    Public Function SalvaOggettoChiamataXMLPerAllegatoMail350(
           ByVal NomeServer As String,
           ByVal NomeDataBase As String,
           ByVal SIDOrganizzazione As Guid,
           ByVal SIDTipoChiamata As Guid,
           ByVal AnnoRiferimento As Short,
           ByVal NumeroChiamata As Integer, ByRef NomeFileAllegato As String) As String

        Dim doc As New XmlDocument
        Dim ChiamataEncoding As System.Text.Encoding = System.Text.Encoding.UTF8()
        Dim CodiceTipoChiamata As String = ""
        Dim ChiamataTipoOggetto As TipiOggettoXML = TipiOggettoXML.CHIAMATA
        Dim PercorsoFileAllegato As String = ""
        ' If the lookup throws, the method stops before NomeFileAllegato is assigned, so the
        ' caller's ByRef variable keeps the value it passed in.
        CodiceTipoChiamata = LeggiCodiceTipoChiamata(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoChiamata)
        NomeFileAllegato = My.Resources.Ticket & " " & CodiceTipoChiamata & "-" & AnnoRiferimento & "-" & NumeroChiamata
        NomeFileAllegato = ModificaCaratteriErrati(NomeFileAllegato)
        ' Example: a cleaned name of "<Ticket> HD-24-17" gives "<InternetCache>\<Ticket>
        ' HD-24-17.lxo".
        PercorsoFileAllegato = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\" & NomeFileAllegato & ".lxo"
        If System.IO.File.Exists(PercorsoFileAllegato) Then
            System.IO.File.Delete(PercorsoFileAllegato)
        End If
        Dim xmlTW As XmlTextWriter = New XmlTextWriter(PercorsoFileAllegato, ChiamataEncoding)
        xmlTW.Formatting = Formatting.Indented

        ' version and define the encoding
        xmlTW.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
        xmlTW.WriteComment("Oggetto LanleRix")

        xmlTW.WriteStartElement("Oggetto")
        xmlTW.WriteStartAttribute("VersioneMinima")
        xmlTW.WriteString("2.5.0")
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("TipoOggetto")
        xmlTW.WriteString(CType(ChiamataTipoOggetto, Byte))
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("NomeServer")
        xmlTW.WriteString(NomeServer)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("NomeDataBase")
        xmlTW.WriteString(NomeDataBase)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("SIDOrganizzazione")
        xmlTW.WriteString(SIDOrganizzazione.ToString)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("AnnoRiferimento")
        xmlTW.WriteString(AnnoRiferimento)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("NumeroChiamata")
        xmlTW.WriteString(NumeroChiamata)
        xmlTW.WriteEndAttribute()
        ' Here SIDTipoChiamata comes last, after NumeroChiamata, whereas the dialog variant writes
        ' it before AnnoRiferimento; the set of attributes is the same.
        xmlTW.WriteStartAttribute("SIDTipoChiamata")
        xmlTW.WriteString(SIDTipoChiamata.ToString)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteEndElement()
        xmlTW.Flush()
        xmlTW.Close()

        Return PercorsoFileAllegato
    End Function
#End Region
#Region "Hardware"
    ''' <summary>
    ''' Saves a hardware reference chosen by the user. The suggested name comes from an extended
    ''' hardware description, and the record is identified by SIDHardware.
    ''' </summary>
    Public Sub SalvaOggettoHardwareXML(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal SIDOrganizzazione As Guid,
        ByVal SIDHardware As Guid)

        Dim doc As New XmlDocument
        Dim oSFD As New SaveFileDialog
        Dim HardwareEncoding As System.Text.Encoding = System.Text.Encoding.UTF8()
        Dim HardwareTipoOggetto As TipiOggettoXML = TipiOggettoXML.HARDWARE
        Dim HardwareNomeFile As String = ""
        ' The description comes from StringaDescrizioneHardwareEstesa rather than a
        ' LeggiDescrizione routine; whatever text it returns is cleaned and used as the name.
        HardwareNomeFile = StringaDescrizioneHardwareEstesa(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware)
        HardwareNomeFile = ModificaCaratteriErrati(HardwareNomeFile)
        With oSFD
            .DefaultExt = "lxo"
            .Filter = My.Resources.File_oggetto_di_LanleRix & " (*.lxo)|*.lxo"
            .FilterIndex = 1
            .RestoreDirectory = False
            .FileName = HardwareNomeFile
        End With
        If oSFD.ShowDialog() = DialogResult.OK Then
            Dim xmlTW As XmlTextWriter = New XmlTextWriter(oSFD.FileName, HardwareEncoding)
            xmlTW.Formatting = Formatting.Indented

            ' version and define the encoding
            xmlTW.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
            xmlTW.WriteComment("Oggetto LanleRix")

            xmlTW.WriteStartElement("Oggetto")
            xmlTW.WriteStartAttribute("VersioneMinima")
            xmlTW.WriteString("2.5.0")
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("TipoOggetto")
            ' The HARDWARE code tells a reader to expect SIDHardware as the object key.
            xmlTW.WriteString(CType(HardwareTipoOggetto, Byte))
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("NomeServer")
            xmlTW.WriteString(NomeServer)
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("NomeDataBase")
            xmlTW.WriteString(NomeDataBase)
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("SIDOrganizzazione")
            xmlTW.WriteString(SIDOrganizzazione.ToString)
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("SIDHardware")
            xmlTW.WriteString(SIDHardware.ToString)
            xmlTW.WriteEndAttribute()
            xmlTW.WriteEndElement()
            xmlTW.Flush()
            xmlTW.Close()
            ' Reached only after a successful write; an I/O exception above prevents the message.
            MsgBox(My.Resources.L_oggetto_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' The attachment counterpart of SalvaOggettoHardwareXML. Its ByRef parameter is named NomeFile
    ''' but plays the same role as NomeFileAllegato elsewhere: it receives the cleaned name without
    ''' extension, and the function returns the full path.
    ''' </summary>
    Public Function SalvaOggettoHardwareXMLPerAllegatoMail(
            ByVal NomeServer As String,
            ByVal NomeDataBase As String,
            ByVal SIDOrganizzazione As Guid,
            ByVal SIDHardware As Guid, ByRef NomeFile As String) As String

        Dim doc As New XmlDocument
        Dim HardwareEncoding As System.Text.Encoding = System.Text.Encoding.UTF8()
        Dim HardwareTipoOggetto As TipiOggettoXML = TipiOggettoXML.HARDWARE
        Dim PercorsoFileAllegato As String = ""
        ' The same extended description as the dialog variant, so both produce the same base name
        ' for a given hardware item.
        NomeFile = StringaDescrizioneHardwareEstesa(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware)
        NomeFile = ModificaCaratteriErrati(NomeFile)
        ' The path is built by concatenating a backslash; the cleaned name must not contain path
        ' separators, or the file would land in a subfolder.
        PercorsoFileAllegato = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\" & NomeFile & ".lxo"
        If System.IO.File.Exists(PercorsoFileAllegato) Then
            System.IO.File.Delete(PercorsoFileAllegato)
        End If

        Dim xmlTW As XmlTextWriter = New XmlTextWriter(PercorsoFileAllegato, HardwareEncoding)
        xmlTW.Formatting = Formatting.Indented

        ' version and define the encoding
        xmlTW.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
        xmlTW.WriteComment("Oggetto LanleRix")

        xmlTW.WriteStartElement("Oggetto")
        xmlTW.WriteStartAttribute("VersioneMinima")
        xmlTW.WriteString("2.5.0")
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("TipoOggetto")
        xmlTW.WriteString(CType(HardwareTipoOggetto, Byte))
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("NomeServer")
        xmlTW.WriteString(NomeServer)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("NomeDataBase")
        xmlTW.WriteString(NomeDataBase)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("SIDOrganizzazione")
        xmlTW.WriteString(SIDOrganizzazione.ToString)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("SIDHardware")
        xmlTW.WriteString(SIDHardware.ToString)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteEndElement()
        xmlTW.Flush()
        xmlTW.Close()

        ' The caller owns the returned file from this point; this method does not delete it later.
        Return PercorsoFileAllegato
    End Function
#End Region
#Region "ServizioEnterprise"
    ''' <summary>
    ''' Saves an enterprise service reference chosen by the user, keyed by SIDServizioEnterprise,
    ''' with the suggested name taken from the service description.
    ''' </summary>
    Public Sub SalvaOggettoServizioEnterpriseXML(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal SIDOrganizzazione As Guid,
        ByVal SIDServizioEnterprise As Guid)

        Dim doc As New XmlDocument
        Dim oSFD As New SaveFileDialog
        Dim ServizioEnterpriseEncoding As System.Text.Encoding = System.Text.Encoding.UTF8()
        Dim ServizioEnterpriseTipoOggetto As TipiOggettoXML = TipiOggettoXML.SERVIZIO_ENTERPRISE
        Dim ServizioEnterpriseNomeFile As String = ""
        ' The description lookup uses the same server, database and organization that are then
        ' written into the XML, so the file name and the content describe the same record.
        ServizioEnterpriseNomeFile = LeggiDescrizioneServizioEnterprise(NomeServer, NomeDataBase, SIDOrganizzazione, SIDServizioEnterprise)
        ServizioEnterpriseNomeFile = ModificaCaratteriErrati(ServizioEnterpriseNomeFile)
        With oSFD
            .DefaultExt = "lxo"
            .Filter = My.Resources.File_oggetto_di_LanleRix & " (*.lxo)|*.lxo"
            .FilterIndex = 1
            .RestoreDirectory = False
            .FileName = ServizioEnterpriseNomeFile
        End With
        If oSFD.ShowDialog() = DialogResult.OK Then
            Dim xmlTW As XmlTextWriter = New XmlTextWriter(oSFD.FileName, ServizioEnterpriseEncoding)
            xmlTW.Formatting = Formatting.Indented

            ' version and define the encoding
            xmlTW.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
            xmlTW.WriteComment("Oggetto LanleRix")

            xmlTW.WriteStartElement("Oggetto")
            xmlTW.WriteStartAttribute("VersioneMinima")
            ' Enterprise service files declare "3.5.0", higher than the "2.5.0" of the
            ' workstation, ticket and hardware files.
            xmlTW.WriteString("3.5.0")
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("TipoOggetto")
            xmlTW.WriteString(CType(ServizioEnterpriseTipoOggetto, Byte))
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("NomeServer")
            xmlTW.WriteString(NomeServer)
            xmlTW.WriteEndAttribute()

            xmlTW.WriteStartAttribute("NomeDataBase")
            xmlTW.WriteString(NomeDataBase)
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("SIDOrganizzazione")
            xmlTW.WriteString(SIDOrganizzazione.ToString)
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("SIDServizioEnterprise")
            xmlTW.WriteString(SIDServizioEnterprise.ToString)
            xmlTW.WriteEndAttribute()
            xmlTW.WriteEndElement()

            xmlTW.Flush()
            xmlTW.Close()
            MsgBox(My.Resources.L_oggetto_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' The attachment counterpart of SalvaOggettoServizioEnterpriseXML. It writes to the
    ''' InternetCache folder, deletes any earlier file of the same name, returns the full path and
    ''' passes back the cleaned name.
    ''' </summary>
    Public Function SalvaOggettoServizioEnterpriseXMLPerAllegatoMail(
           ByVal NomeServer As String,
           ByVal NomeDataBase As String,
           ByVal SIDOrganizzazione As Guid,
           ByVal SIDServizioEnterprise As Guid, ByRef NomeFileAllegato As String) As String

        Dim doc As New XmlDocument
        Dim ServizioEnterpriseEncoding As System.Text.Encoding = System.Text.Encoding.UTF8()
        Dim ServizioEnterpriseTipoOggetto As TipiOggettoXML = TipiOggettoXML.SERVIZIO_ENTERPRISE
        Dim PercorsoFileAllegato As String = ""
        ' The cleaned description becomes both the ByRef output and the base of the path.
        NomeFileAllegato = LeggiDescrizioneServizioEnterprise(NomeServer, NomeDataBase, SIDOrganizzazione, SIDServizioEnterprise)
        NomeFileAllegato = ModificaCaratteriErrati(NomeFileAllegato)
        PercorsoFileAllegato = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\" & NomeFileAllegato & ".lxo"
        If System.IO.File.Exists(PercorsoFileAllegato) Then
            System.IO.File.Delete(PercorsoFileAllegato)
        End If

        Dim xmlTW As XmlTextWriter = New XmlTextWriter(PercorsoFileAllegato, ServizioEnterpriseEncoding)
        xmlTW.Formatting = Formatting.Indented

        ' version and define the encoding
        xmlTW.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
        xmlTW.WriteComment("Oggetto LanleRix")

        xmlTW.WriteStartElement("Oggetto")
        xmlTW.WriteStartAttribute("VersioneMinima")
        ' Kept equal to the dialog variant's "3.5.0", so both files declare the same minimum
        ' version.
        xmlTW.WriteString("3.5.0")
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("TipoOggetto")
        xmlTW.WriteString(CType(ServizioEnterpriseTipoOggetto, Byte))
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("NomeServer")
        xmlTW.WriteString(NomeServer)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("NomeDataBase")
        xmlTW.WriteString(NomeDataBase)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("SIDOrganizzazione")
        xmlTW.WriteString(SIDOrganizzazione.ToString)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("SIDServizioEnterprise")
        xmlTW.WriteString(SIDServizioEnterprise.ToString)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteEndElement()

        xmlTW.Flush()
        xmlTW.Close()

        Return PercorsoFileAllegato
    End Function
#End Region
#Region "Fornitore"
    ''' <summary>
    ''' Saves a supplier reference chosen by the user, keyed by SIDFornitore, with the suggested
    ''' name taken from the supplier description.
    ''' </summary>
    Public Sub SalvaOggettoFornitoreXML(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal SIDOrganizzazione As Guid,
        ByVal SIDFornitore As Guid)

        Dim doc As New XmlDocument
        Dim oSFD As New SaveFileDialog
        Dim FornitoreEncoding As System.Text.Encoding = System.Text.Encoding.UTF8()
        Dim FornitoreTipoOggetto As TipiOggettoXML = TipiOggettoXML.FORNITORE
        Dim FornitoreNomeFile As String = ""
        ' The supplier description is fetched with the same four identifying values that go into
        ' the XML.
        FornitoreNomeFile = LeggiDescrizioneFornitore(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFornitore)
        FornitoreNomeFile = ModificaCaratteriErrati(FornitoreNomeFile)
        With oSFD
            .DefaultExt = "lxo"
            .Filter = My.Resources.File_oggetto_di_LanleRix & " (*.lxo)|*.lxo"
            .FilterIndex = 1
            .RestoreDirectory = False
            .FileName = FornitoreNomeFile
        End With
        If oSFD.ShowDialog() = DialogResult.OK Then
            Dim xmlTW As XmlTextWriter = New XmlTextWriter(oSFD.FileName, FornitoreEncoding)
            xmlTW.Formatting = Formatting.Indented

            ' version and define the encoding
            xmlTW.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
            xmlTW.WriteComment("Oggetto LanleRix")

            xmlTW.WriteStartElement("Oggetto")
            xmlTW.WriteStartAttribute("VersioneMinima")
            ' Supplier files also declare "3.5.0".
            xmlTW.WriteString("3.5.0")
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("TipoOggetto")
            xmlTW.WriteString(CType(FornitoreTipoOggetto, Byte))
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("NomeServer")
            xmlTW.WriteString(NomeServer)
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("NomeDataBase")
            xmlTW.WriteString(NomeDataBase)
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("SIDOrganizzazione")
            xmlTW.WriteString(SIDOrganizzazione.ToString)
            xmlTW.WriteEndAttribute()
            xmlTW.WriteStartAttribute("SIDFornitore")
            xmlTW.WriteString(SIDFornitore.ToString)
            xmlTW.WriteEndAttribute()
            xmlTW.WriteEndElement()

            xmlTW.Flush()
            xmlTW.Close()
            MsgBox(My.Resources.L_oggetto_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' The attachment counterpart of SalvaOggettoFornitoreXML. It writes to the InternetCache
    ''' folder with no user interaction, returns the full path and returns the cleaned name through
    ''' NomeFileAllegato.
    ''' </summary>
    Public Function SalvaOggettoFornitoreXMLPerAllegatoMail(
           ByVal NomeServer As String,
           ByVal NomeDataBase As String,
           ByVal SIDOrganizzazione As Guid,
           ByVal SIDFornitore As Guid, ByRef NomeFileAllegato As String) As String

        Dim doc As New XmlDocument
        Dim FornitoreEncoding As System.Text.Encoding = System.Text.Encoding.UTF8()
        Dim FornitoreTipoOggetto As TipiOggettoXML = TipiOggettoXML.FORNITORE
        Dim PercorsoFileAllegato As String = ""
        ' Overwrites the caller's NomeFileAllegato with the cleaned supplier description.
        NomeFileAllegato = LeggiDescrizioneFornitore(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFornitore)
        NomeFileAllegato = ModificaCaratteriErrati(NomeFileAllegato)
        PercorsoFileAllegato = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\" & NomeFileAllegato & ".lxo"
        If System.IO.File.Exists(PercorsoFileAllegato) Then
            System.IO.File.Delete(PercorsoFileAllegato)
        End If

        Dim xmlTW As XmlTextWriter = New XmlTextWriter(PercorsoFileAllegato, FornitoreEncoding)
        xmlTW.Formatting = Formatting.Indented

        ' version and define the encoding
        xmlTW.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
        xmlTW.WriteComment("Oggetto LanleRix")

        xmlTW.WriteStartElement("Oggetto")
        xmlTW.WriteStartAttribute("VersioneMinima")
        xmlTW.WriteString("3.5.0")
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("TipoOggetto")
        xmlTW.WriteString(CType(FornitoreTipoOggetto, Byte))
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("NomeServer")
        xmlTW.WriteString(NomeServer)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("NomeDataBase")
        xmlTW.WriteString(NomeDataBase)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("SIDOrganizzazione")
        xmlTW.WriteString(SIDOrganizzazione.ToString)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteStartAttribute("SIDFornitore")
        xmlTW.WriteString(SIDFornitore.ToString)
        xmlTW.WriteEndAttribute()
        xmlTW.WriteEndElement()

        xmlTW.Flush()
        xmlTW.Close()

        ' The returned path ends in ".lxo", and the file is already closed, so it can be attached
        ' immediately.
        Return PercorsoFileAllegato
    End Function
#End Region
#End Region
 End Class
