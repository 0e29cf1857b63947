' Saves the definition of a SQL query to disk as a small XML file. The file holds one "Oggetto"
' element whose attributes carry the server, the database, the database version, the query type
' and the SQL text. The richer layouts also carry fallback queries, a display filter, flags and
' two identifiers. Three groups of methods produce it: SalvaQueryXML250/300 write to a path the
' caller gives and confirm with a message box; the ConDialog methods first ask the user for a path
' and do nothing if the dialog is cancelled; the PerAllegatoMail functions write silently into the
' Internet cache folder and return the path to attach. The dialog and mail variants numbered 250
' and 300 use ".lxq", while those numbered 350 store each query as FROM, JOIN and WHERE parts and
' use ".lxq2". Every method runs the same writer sequence: open, indent, declaration, comment,
' root start, attributes, root end, flush, close.
Imports System.Xml
Imports System.Windows.Forms

Partial Public Class ModuliComuni

    ''' <summary>
    ''' Read-only per instance, so it can be reached only through a ModuliComuni object. The save
    ''' methods in this file take identifiers as parameters and do not read it.
    ''' </summary>
    Public ReadOnly GUID_NULLO As Guid = New Guid("00000000-0000-0000-0000-000000000000")
    ''' <summary>
    ''' Holds the connection timeout passed to the constructor. None of the XML writers here consult
    ''' it, so changing it does not alter what they save.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short

    Public Sub New(ByVal ConnectionTimeOut As Short)
        ' Stores the value as given, with no range check, so zero or a negative Short is kept
        ' unchanged.
        ConnectionTimeOut_internal = ConnectionTimeOut
    End Sub

    '*************************************************************************************************************************
    'SUBROUTINE:    SalvaQueryXML250
    'Descrizione:   Permette di salvare su disco una struttura XML di una query SQL
    'Data:          25/08/2009
    '*************************************************************************************************************************
    Public Sub SalvaQueryXML250(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal VersioneDataBase As Version, ByVal TipoQuery As TipoQuerySQL, ByVal StringaQuerySQL As String, ByVal StringaCountSQL As String, ByVal NomeFileDaSalvare As String, ByVal TitoloFinestra As String)

        Dim DocumentoXML As New XmlDocument()
        Dim XMLWriter As XmlTextWriter
        Dim XMLEncoding As Text.Encoding = Text.Encoding.UTF8

        ' An XmlTextWriter built on a file name creates that file, replacing any file already at
        ' the path, and keeps it open until Close. The path is used exactly as passed, with no
        ' dialog and no ModificaCaratteriErrati step, so the caller must supply a writable name
        ' with whatever extension it wants.
        XMLWriter = New XmlTextWriter(NomeFileDaSalvare, XMLEncoding)

        ' Indentation only puts the declaration, the comment and the root element on separate
        ' lines. All the data sits as attributes inside the single start tag, so there are no
        ' child elements to indent.
        XMLWriter.Formatting = Formatting.Indented

        ' The XML declaration is produced as a processing instruction named "xml". It has to stay
        ' the first write so the declaration opens the document. Its encoding text matches the
        ' UTF-8 encoding handed to the writer.
        XMLWriter.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")

        'Scrive il commento iniziale
        XMLWriter.WriteComment("Oggetto Query SQL")

        'Scrive il tag di inizio
        XMLWriter.WriteStartElement("Oggetto")

        'Scrive le coppie attributo-valore
        XMLWriter.WriteStartAttribute("VersioneDataBase")
        XMLWriter.WriteString(VersioneDataBase.ToString)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("TipoQuery")
        ' TipoQuery is a TipoQuerySQL passed where a String is expected, so the attribute text
        ' comes from Visual Basic's implicit conversion of that value.
        XMLWriter.WriteString(TipoQuery)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("NomeServer")
        ' WriteString escapes characters that would break the markup, such as &, < and the double
        ' quote that delimits attribute values. SQL text containing quotes or comparison operators
        ' therefore survives a round trip through an XML parser. A Nothing string writes no text
        ' and leaves the attribute empty.
        XMLWriter.WriteString(NomeServer)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("NomeDataBase")
        XMLWriter.WriteString(NomeDataBase)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaQuery")
        ' The whole statement, however long, is stored as a single attribute value. Readers locate
        ' it by the name StringaQuery, not by its position among the attributes.
        XMLWriter.WriteString(StringaQuerySQL)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaCount")
        XMLWriter.WriteString(StringaCountSQL)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("TitoloFinestra")
        XMLWriter.WriteString(TitoloFinestra)
        XMLWriter.WriteEndAttribute()

        'Scrive il tag di chiusura
        XMLWriter.WriteEndElement()

        ' Flush pushes buffered output to the file stream, and Close then releases the file. Until
        ' Close runs, the file is held open and may be incomplete, which is why the confirmation
        ' comes only after both calls.
        XMLWriter.Flush()
        XMLWriter.Close()

        ' MsgBox is modal, so this method does not return to its caller until the user dismisses
        ' the box. The text and caption come from the resource file.
        MsgBox(My.Resources.Resources.La_query_è_stata_salvata, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)

    End Sub

    '*************************************************************************************************************************
    'SUBROUTINE:    SalvaQueryXML300
    'Descrizione:   Permette di salvare su disco una struttura XML di una query SQL
    'Data:          12/12/2010
    '*************************************************************************************************************************
    Public Sub SalvaQueryXML300(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal VersioneDataBase As Version, ByVal TipoQuery As TipoQuerySQL, ByVal StringaQuerySQL As String, ByVal StringaCountSQL As String, ByVal NomeFileDaSalvare As String, ByVal TitoloFinestra As String)

        ' SalvaQueryXML300 writes the same comment, the same attributes and the same attribute
        ' order as SalvaQueryXML250. Files from either method cannot be told apart, and any change
        ' to the layout has to be made in both.
        Dim DocumentoXML As New XmlDocument()
        Dim XMLWriter As XmlTextWriter
        Dim XMLEncoding As Text.Encoding = Text.Encoding.UTF8

        ' As in SalvaQueryXML250, the path is taken as given and any existing file there is
        ' replaced without a prompt.
        XMLWriter = New XmlTextWriter(NomeFileDaSalvare, XMLEncoding)

        XMLWriter.Formatting = Formatting.Indented

        XMLWriter.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")

        'Scrive il commento iniziale
        XMLWriter.WriteComment("Oggetto Query SQL")

        'Scrive il tag di inizio
        XMLWriter.WriteStartElement("Oggetto")

        'Scrive le coppie attributo-valore
        XMLWriter.WriteStartAttribute("VersioneDataBase")
        XMLWriter.WriteString(VersioneDataBase.ToString)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("TipoQuery")
        XMLWriter.WriteString(TipoQuery)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("NomeServer")
        XMLWriter.WriteString(NomeServer)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("NomeDataBase")
        XMLWriter.WriteString(NomeDataBase)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaQuery")
        XMLWriter.WriteString(StringaQuerySQL)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaCount")
        XMLWriter.WriteString(StringaCountSQL)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("TitoloFinestra")
        XMLWriter.WriteString(TitoloFinestra)
        XMLWriter.WriteEndAttribute()

        'Scrive il tag di chiusura
        XMLWriter.WriteEndElement()

        ' The confirmation below is reached only after the file has been flushed and closed.
        XMLWriter.Flush()
        XMLWriter.Close()

        MsgBox(My.Resources.Resources.La_query_è_stata_salvata, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)

    End Sub

    '*************************************************************************************************************************
    'SUBROUTINE:    SalvaQueryXMLConDialog250
    'Descrizione:   Permette di salvare su disco una struttura XML di una query SQL
    'Data:          25/08/2009
    '*************************************************************************************************************************
    Public Sub SalvaQueryXMLConDialog250(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal VersioneDataBase As Version, _
                                            ByVal TipoQuery As TipoQuerySQL, ByVal StringaQuerySQL As String, ByVal StringaCountSQL As String, _
                                            ByVal StringaQuerySQLFallBack1 As String, ByVal StringaCountSQLFallBack1 As String, _
                                            ByVal StringaQuerySQLFallBack2 As String, ByVal StringaCountSQLFallBack2 As String, _
                                            ByVal StringaWhereSQLMostraElementi As String, ByVal SwIsHardware As Boolean, ByVal SwIncludiScarico As Boolean, ByVal SIDOrganizzazioneCorrente As Guid, ByVal SIDHardwareCorrente As Guid, _
                                             ByVal NomeFileDaSalvare As String, ByVal TitoloFinestra As String)

        Dim DocumentoXML As New XmlDocument()
        ' A new dialog is built on each call, and every property this method relies on is set
        ' explicitly below before it is shown.
        Dim DialogSalva As New SaveFileDialog
        Dim XMLWriter As XmlTextWriter
        Dim XMLEncoding As Text.Encoding = Text.Encoding.UTF8

        ' The suggested name is passed through ModificaCaratteriErrati and then only becomes the
        ' dialog's initial FileName. The user may edit it, and the path actually written is
        ' DialogSalva.FileName, not this parameter.
        NomeFileDaSalvare = ModificaCaratteriErrati(NomeFileDaSalvare)

        ' DefaultExt is appended when the user types a name without an extension, so entering
        ' "Report" saves "Report.lxq".
        DialogSalva.DefaultExt = "lxq"
        ' The filter holds one description|pattern pair: the localized resource text followed by
        ' "(*.lxq)", then the pattern. FilterIndex is 1-based, so 1 selects that single pair.
        DialogSalva.Filter = My.Resources.Resources.File_di_query_di_LanleRix & " (*.lxq)|*.lxq"
        DialogSalva.FilterIndex = 1
        ' With RestoreDirectory False, the dialog does not put back the process's current
        ' directory after it closes. Relative paths resolved later in the program may therefore
        ' point at the folder the user browsed to.
        DialogSalva.RestoreDirectory = False
        DialogSalva.FileName = NomeFileDaSalvare
        ' Any result other than OK, such as Cancel, skips the whole block: no file is created or
        ' touched and no message appears. Since this is a Sub, the caller cannot learn which way
        ' it went.
        If DialogSalva.ShowDialog = DialogResult.OK Then

            ' The dialog's default OverwritePrompt has already asked the user before an existing
            ' file at DialogSalva.FileName is replaced here.
            XMLWriter = New XmlTextWriter(DialogSalva.FileName, XMLEncoding)

            XMLWriter.Formatting = Formatting.Indented

            XMLWriter.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")

            'Scrive il commento iniziale
            XMLWriter.WriteComment("Oggetto Query SQL")

            'Scrive il tag di inizio
            XMLWriter.WriteStartElement("Oggetto")

            'Scrive le coppie attributo-valore
            XMLWriter.WriteStartAttribute("VersioneDataBase")
            XMLWriter.WriteString(VersioneDataBase.ToString)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("TipoQuery")
            XMLWriter.WriteString(TipoQuery)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("NomeServer")
            XMLWriter.WriteString(NomeServer)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("NomeDataBase")
            XMLWriter.WriteString(NomeDataBase)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaQuery")
            XMLWriter.WriteString(StringaQuerySQL)
            XMLWriter.WriteEndAttribute()

            ' Each fallback attribute is always written, even when the caller passes an empty or
            ' Nothing string. A reader can therefore expect every attribute of this layout to be
            ' present, possibly with an empty value.
            XMLWriter.WriteStartAttribute("StringaQueryFallBack1")
            XMLWriter.WriteString(StringaQuerySQLFallBack1)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaQueryFallBack2")
            XMLWriter.WriteString(StringaQuerySQLFallBack2)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaCount")
            XMLWriter.WriteString(StringaCountSQL)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaCountFallBack1")
            XMLWriter.WriteString(StringaCountSQLFallBack1)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaCountFallBack2")
            XMLWriter.WriteString(StringaCountSQLFallBack2)
            XMLWriter.WriteEndAttribute()

            ' The attribute is named StringaMostraElementi, but its value is the WHERE text passed
            ' in StringaWhereSQLMostraElementi. The 350 layout stores the same kind of value as
            ' StringaWhereMostraElementi instead.
            XMLWriter.WriteStartAttribute("StringaMostraElementi")
            XMLWriter.WriteString(StringaWhereSQLMostraElementi)
            XMLWriter.WriteEndAttribute()

            ' Booleans are stored as the digits "1" and "0", not as True/False, so a reader has to
            ' compare against those digits. For example, SwIsHardware = True gives IsHardware="1".
            XMLWriter.WriteStartAttribute("IsHardware")
            If SwIsHardware Then
                XMLWriter.WriteString("1")
            Else
                XMLWriter.WriteString("0")
            End If
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("IncludiScarico")
            If SwIncludiScarico Then
                XMLWriter.WriteString("1")
            Else
                XMLWriter.WriteString("0")
            End If
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("OrganizzazioneCorrente")
            ' Guid.ToString uses the default format of 32 hexadecimal digits in 8-4-4-4-12 groups
            ' separated by hyphens, with no braces.
            XMLWriter.WriteString(SIDOrganizzazioneCorrente.ToString)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("HardwareCorrente")
            XMLWriter.WriteString(SIDHardwareCorrente.ToString)
            XMLWriter.WriteEndAttribute()


            ' TitoloFinestra is the last attribute in every layout in this file.
            XMLWriter.WriteStartAttribute("TitoloFinestra")
            XMLWriter.WriteString(TitoloFinestra)
            XMLWriter.WriteEndAttribute()

            'Scrive il tag di chiusura
            XMLWriter.WriteEndElement()

            XMLWriter.Flush()
            XMLWriter.Close()

            ' The message sits inside the If, so it appears only on the OK path and a cancelled
            ' dialog stays silent.
            MsgBox(My.Resources.Resources.La_query_è_stata_salvata, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)

        End If

    End Sub

    '*************************************************************************************************************************
    'SUBROUTINE:    SalvaQueryXMLConDialog300
    'Descrizione:   Permette di salvare su disco una struttura XML di una query SQL
    'Data:          25/08/2009
    '*************************************************************************************************************************
    Public Sub SalvaQueryXMLConDialog300(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal VersioneDataBase As Version, _
                                            ByVal TipoQuery As TipoQuerySQL, ByVal StringaQuerySQL As String, ByVal StringaCountSQL As String, _
                                            ByVal StringaQuerySQLFallBack1 As String, ByVal StringaCountSQLFallBack1 As String, _
                                            ByVal StringaQuerySQLFallBack2 As String, ByVal StringaCountSQLFallBack2 As String, _
                                            ByVal StringaWhereSQLMostraElementi As String, ByVal SwIsHardware As Boolean, ByVal SwIncludiScarico As Boolean, ByVal SIDOrganizzazioneCorrente As Guid, ByVal SIDHardwareCorrente As Guid, _
                                             ByVal NomeFileDaSalvare As String, ByVal TitoloFinestra As String)

        ' SalvaQueryXMLConDialog300 emits the same attributes, order, leading comment and ".lxq"
        ' extension as SalvaQueryXMLConDialog250. Files saved by either cannot be told apart, and
        ' a layout change must be mirrored in both.
        Dim DocumentoXML As New XmlDocument()
        Dim DialogSalva As New SaveFileDialog
        Dim XMLWriter As XmlTextWriter
        Dim XMLEncoding As Text.Encoding = Text.Encoding.UTF8

        ' As in the 250 variant, the sanitized name is only a suggestion; the user's choice in the
        ' dialog decides the final path.
        NomeFileDaSalvare = ModificaCaratteriErrati(NomeFileDaSalvare)

        DialogSalva.DefaultExt = "lxq"
        DialogSalva.Filter = My.Resources.Resources.File_di_query_di_LanleRix & " (*.lxq)|*.lxq"
        DialogSalva.FilterIndex = 1
        DialogSalva.RestoreDirectory = False
        DialogSalva.FileName = NomeFileDaSalvare
        ' Cancelling leaves the disk untouched and shows nothing.
        If DialogSalva.ShowDialog = DialogResult.OK Then

            XMLWriter = New XmlTextWriter(DialogSalva.FileName, XMLEncoding)

            XMLWriter.Formatting = Formatting.Indented

            XMLWriter.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")

            'Scrive il commento iniziale
            XMLWriter.WriteComment("Oggetto Query SQL")

            'Scrive il tag di inizio
            XMLWriter.WriteStartElement("Oggetto")

            'Scrive le coppie attributo-valore
            XMLWriter.WriteStartAttribute("VersioneDataBase")
            ' Version, query type, server and database open the attribute list in the same order
            ' as every other layout here.
            XMLWriter.WriteString(VersioneDataBase.ToString)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("TipoQuery")
            XMLWriter.WriteString(TipoQuery)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("NomeServer")
            XMLWriter.WriteString(NomeServer)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("NomeDataBase")
            XMLWriter.WriteString(NomeDataBase)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaQuery")
            XMLWriter.WriteString(StringaQuerySQL)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaQueryFallBack1")
            XMLWriter.WriteString(StringaQuerySQLFallBack1)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaQueryFallBack2")
            XMLWriter.WriteString(StringaQuerySQLFallBack2)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaCount")
            XMLWriter.WriteString(StringaCountSQL)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaCountFallBack1")
            XMLWriter.WriteString(StringaCountSQLFallBack1)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaCountFallBack2")
            XMLWriter.WriteString(StringaCountSQLFallBack2)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaMostraElementi")
            XMLWriter.WriteString(StringaWhereSQLMostraElementi)
            XMLWriter.WriteEndAttribute()

            ' Flags use the same "1"/"0" encoding as in the 250 variant.
            XMLWriter.WriteStartAttribute("IsHardware")
            If SwIsHardware Then
                XMLWriter.WriteString("1")
            Else
                XMLWriter.WriteString("0")
            End If
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("IncludiScarico")
            If SwIncludiScarico Then
                XMLWriter.WriteString("1")
            Else
                XMLWriter.WriteString("0")
            End If
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("OrganizzazioneCorrente")
            XMLWriter.WriteString(SIDOrganizzazioneCorrente.ToString)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("HardwareCorrente")
            XMLWriter.WriteString(SIDHardwareCorrente.ToString)
            XMLWriter.WriteEndAttribute()


            XMLWriter.WriteStartAttribute("TitoloFinestra")
            XMLWriter.WriteString(TitoloFinestra)
            XMLWriter.WriteEndAttribute()

            'Scrive il tag di chiusura
            XMLWriter.WriteEndElement()

            XMLWriter.Flush()
            XMLWriter.Close()

            MsgBox(My.Resources.Resources.La_query_è_stata_salvata, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)

        End If

    End Sub

    '*************************************************************************************************************************
    'SUBROUTINE:    SalvaQueryXMLConDialog350
    'Descrizione:   Permette di salvare su disco una struttura XML di una query SQL
    'Data:          25/02/2014
    '*************************************************************************************************************************
    Public Sub SalvaQueryXMLConDialog350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal VersioneDataBase As Version, _
                                            ByVal TipoQuery As TipoQuerySQL, ByVal SwSelectWithDistinct As Boolean, _
                                            ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, _
                                            ByVal StringaFromSQLFallBack1 As String, ByVal StringaJoinSQLFallBack1 As String, ByVal StringaWhereSQLFallBack1 As String, _
                                            ByVal StringaFromSQLFallBack2 As String, ByVal StringaJoinSQLFallBack2 As String, ByVal StringaWhereSQLFallBack2 As String, _
                                            ByVal StringaFromSQLMostraElementi As String, ByVal StringaJoinSQLMostraElementi As String, ByVal StringaWhereSQLMostraElementi As String, _
                                            ByVal SwIsHardware As Boolean, ByVal SwIncludiScarico As Boolean, ByVal SIDOrganizzazioneCorrente As Guid, ByVal SIDHardwareCorrente As Guid, _
                                             ByVal NomeFileDaSalvare As String, ByVal TitoloFinestra As String)

        ' This layout stores each query as separate FROM, JOIN and WHERE fragments plus a DISTINCT
        ' flag, instead of one complete statement. It does so for the main query, both fallbacks
        ' and the element display. Unlike the ".lxq" layouts, it writes no count query attributes.
        Dim DocumentoXML As New XmlDocument()
        Dim DialogSalva As New SaveFileDialog
        Dim XMLWriter As XmlTextWriter
        Dim XMLEncoding As Text.Encoding = Text.Encoding.UTF8

        ' The suggested name goes through ModificaCaratteriErrati, and the dialog below may still
        ' change it.
        NomeFileDaSalvare = ModificaCaratteriErrati(NomeFileDaSalvare)

        ' With ".lxq2" as both the default extension and the only filter, the dialog proposes and
        ' lists only files of this layout, whose attribute set differs from the ".lxq" one.
        DialogSalva.DefaultExt = "lxq2"
        DialogSalva.Filter = My.Resources.Resources.File_di_query_di_LanleRix & " (*.lxq2)|*.lxq2"
        DialogSalva.FilterIndex = 1
        DialogSalva.RestoreDirectory = False
        DialogSalva.FileName = NomeFileDaSalvare
        ' Cancelling skips all output and the confirmation, as in the other dialog variants.
        If DialogSalva.ShowDialog = DialogResult.OK Then

            XMLWriter = New XmlTextWriter(DialogSalva.FileName, XMLEncoding)

            XMLWriter.Formatting = Formatting.Indented

            XMLWriter.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")

            'Scrive il commento iniziale
            XMLWriter.WriteComment("Oggetto Query SQL 2.0")

            'Scrive il tag di inizio
            XMLWriter.WriteStartElement("Oggetto")

            'Scrive le coppie attributo-valore
            XMLWriter.WriteStartAttribute("VersioneDataBase")
            XMLWriter.WriteString(VersioneDataBase.ToString)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("TipoQuery")
            XMLWriter.WriteString(TipoQuery)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("NomeServer")
            XMLWriter.WriteString(NomeServer)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("NomeDataBase")
            XMLWriter.WriteString(NomeDataBase)
            XMLWriter.WriteEndAttribute()

            ' SelectWithDistinct uses the same "1"/"0" encoding as the other flags. It is written
            ' before the SQL fragments, right after the database name.
            XMLWriter.WriteStartAttribute("SelectWithDistinct")
            If SwSelectWithDistinct Then
                XMLWriter.WriteString("1")
            Else
                XMLWriter.WriteString("0")
            End If
            XMLWriter.WriteEndAttribute()

            ' The fragments of each query are written in FROM, JOIN, WHERE order. The same triple
            ' repeats for FallBack1, FallBack2 and MostraElementi, giving twelve fragment
            ' attributes in all, each present even when its value is empty.
            XMLWriter.WriteStartAttribute("StringaFrom")
            XMLWriter.WriteString(StringaFromSQL)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaJoin")
            XMLWriter.WriteString(StringaJoinSQL)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaWhere")
            XMLWriter.WriteString(StringaWhereSQL)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaFromFallBack1")
            XMLWriter.WriteString(StringaFromSQLFallBack1)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaJoinFallBack1")
            XMLWriter.WriteString(StringaJoinSQLFallBack1)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaWhereFallBack1")
            XMLWriter.WriteString(StringaWhereSQLFallBack1)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaFromFallBack2")
            XMLWriter.WriteString(StringaFromSQLFallBack2)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaJoinFallBack2")
            XMLWriter.WriteString(StringaJoinSQLFallBack2)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaWhereFallBack2")
            XMLWriter.WriteString(StringaWhereSQLFallBack2)
            XMLWriter.WriteEndAttribute()

            ' The MostraElementi triple keeps the same FROM, JOIN, WHERE order as the main query
            ' and the fallbacks.
            XMLWriter.WriteStartAttribute("StringaFromMostraElementi")
            XMLWriter.WriteString(StringaFromSQLMostraElementi)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaJoinMostraElementi")
            XMLWriter.WriteString(StringaJoinSQLMostraElementi)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("StringaWhereMostraElementi")
            XMLWriter.WriteString(StringaWhereSQLMostraElementi)
            XMLWriter.WriteEndAttribute()

            ' The remaining flags and identifiers match the ".lxq" dialog layout in name and
            ' encoding.
            XMLWriter.WriteStartAttribute("IsHardware")
            If SwIsHardware Then
                XMLWriter.WriteString("1")
            Else
                XMLWriter.WriteString("0")
            End If
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("IncludiScarico")
            If SwIncludiScarico Then
                XMLWriter.WriteString("1")
            Else
                XMLWriter.WriteString("0")
            End If
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("OrganizzazioneCorrente")
            XMLWriter.WriteString(SIDOrganizzazioneCorrente.ToString)
            XMLWriter.WriteEndAttribute()

            XMLWriter.WriteStartAttribute("HardwareCorrente")
            XMLWriter.WriteString(SIDHardwareCorrente.ToString)
            XMLWriter.WriteEndAttribute()


            XMLWriter.WriteStartAttribute("TitoloFinestra")
            XMLWriter.WriteString(TitoloFinestra)
            XMLWriter.WriteEndAttribute()

            'Scrive il tag di chiusura
            XMLWriter.WriteEndElement()

            ' The file is complete only after Close, which comes before the confirmation.
            XMLWriter.Flush()
            XMLWriter.Close()

            MsgBox(My.Resources.Resources.La_query_è_stata_salvata, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)

        End If

    End Sub

    '*************************************************************************************************************************
    'FUNZIONE:      SalvaQueryXMLPerAllegatoMail250
    'Descrizione:   Permette di salvare su disco una struttura XML di una query SQL da inviare in allegato per MAIL
    'Data:          25/08/2009
    '*************************************************************************************************************************
    Public Function SalvaQueryXMLPerAllegatoMail250(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal VersioneDataBase As Version, _
                                                    ByVal TipoQuery As TipoQuerySQL, ByVal StringaQuerySQL As String, ByVal StringaCountSQL As String, _
                                                    ByVal StringaWhereSQLMostraElementi As String, ByVal SwIsHardware As Boolean, ByVal SwIncludiScarico As Boolean, _
                                                    ByVal SIDOrganizzazioneCorrente As Guid, ByVal SIDHardwareCorrente As Guid, _
                                                    ByVal TitoloFinestra As String, ByVal NomeFileAllegato As String) As String

        ' Writes the attachment into the user's Internet cache folder, with no dialog and no
        ' message, and returns its full path for the caller to attach. Unlike
        ' SalvaQueryXMLConDialog250, this layout has no fallback attributes. Its leading XML
        ' comment reads "Oggetto LanleRix" instead of "Oggetto Query SQL".
        Dim DocumentoXML As New XmlDocument()
        Dim XMLWriter As XmlTextWriter
        Dim XMLEncoding As Text.Encoding = Text.Encoding.UTF8
        Dim NomeFileDaSalvare As String = ""

        ' The sanitized attachment name becomes the file name stem directly, and the extension is
        ' added below. Callers therefore pass a name without an extension: "Query1" becomes
        ' "<Internet cache>\Query1.lxq".
        NomeFileAllegato = ModificaCaratteriErrati(NomeFileAllegato)

        ' The folder comes from Environment.GetFolderPath for the per-user Internet cache and is
        ' joined to the name with a literal backslash.
        NomeFileDaSalvare = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\" & NomeFileAllegato & ".lxq"

        ' An earlier file with the same name is deleted before writing, so repeated sends of the
        ' same query reuse one path. If that file is locked by another process, File.Delete throws
        ' and nothing new is written.
        If System.IO.File.Exists(NomeFileDaSalvare) Then
            System.IO.File.Delete(NomeFileDaSalvare)
        End If

        ' From here on, the writing sequence matches the dialog variants, apart from the leading
        ' comment text and the missing fallback attributes.
        XMLWriter = New XmlTextWriter(NomeFileDaSalvare, XMLEncoding)

        XMLWriter.Formatting = Formatting.Indented

        XMLWriter.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")

        'Scrive il commento iniziale
        XMLWriter.WriteComment("Oggetto LanleRix")

        'Scrive il tag di inizio
        XMLWriter.WriteStartElement("Oggetto")

        'Scrive le coppie attributo-valore
        XMLWriter.WriteStartAttribute("VersioneDataBase")
        XMLWriter.WriteString(VersioneDataBase.ToString)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("TipoQuery")
        XMLWriter.WriteString(TipoQuery)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("NomeServer")
        XMLWriter.WriteString(NomeServer)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("NomeDataBase")
        XMLWriter.WriteString(NomeDataBase)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaQuery")
        XMLWriter.WriteString(StringaQuerySQL)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaCount")
        XMLWriter.WriteString(StringaCountSQL)
        XMLWriter.WriteEndAttribute()

        ' The display filter is stored under StringaMostraElementi, the same name the ".lxq"
        ' dialog variants use, so both kinds of ".lxq" file carry it under one attribute.
        XMLWriter.WriteStartAttribute("StringaMostraElementi")
        XMLWriter.WriteString(StringaWhereSQLMostraElementi)
        XMLWriter.WriteEndAttribute()

        ' Flags are written as "1"/"0", as in the dialog layouts.
        XMLWriter.WriteStartAttribute("IsHardware")
        If SwIsHardware Then
            XMLWriter.WriteString("1")
        Else
            XMLWriter.WriteString("0")
        End If
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("IncludiScarico")
        If SwIncludiScarico Then
            XMLWriter.WriteString("1")
        Else
            XMLWriter.WriteString("0")
        End If
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("OrganizzazioneCorrente")
        XMLWriter.WriteString(SIDOrganizzazioneCorrente.ToString)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("HardwareCorrente")
        XMLWriter.WriteString(SIDHardwareCorrente.ToString)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("TitoloFinestra")
        XMLWriter.WriteString(TitoloFinestra)
        XMLWriter.WriteEndAttribute()

        'Scrive il tag di chiusura
        XMLWriter.WriteEndElement()

        ' Flush and Close must both run before the path is returned, otherwise the caller could
        ' attach a file that is still open and incomplete.
        XMLWriter.Flush()
        XMLWriter.Close()

        ' The returned path names a closed, complete file that the caller can attach at once.
        ' Nothing in this function removes the file afterwards, so it stays in the cache folder
        ' until something else deletes it or a later call with the same name replaces it.
        Return NomeFileDaSalvare

    End Function

    '*************************************************************************************************************************
    'FUNZIONE:      SalvaQueryXMLPerAllegatoMail300
    'Descrizione:   Permette di salvare su disco una struttura XML di una query SQL da inviare in allegato per MAIL
    'Data:          12/12/2010
    '*************************************************************************************************************************
    Public Function SalvaQueryXMLPerAllegatoMail300(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal VersioneDataBase As Version, _
                                                    ByVal TipoQuery As TipoQuerySQL, ByVal StringaQuerySQL As String, ByVal StringaCountSQL As String, _
                                                    ByVal StringaWhereSQLMostraElementi As String, ByVal SwIsHardware As Boolean, ByVal SwIncludiScarico As Boolean, _
                                                    ByVal SIDOrganizzazioneCorrente As Guid, ByVal SIDHardwareCorrente As Guid, _
                                                    ByVal TitoloFinestra As String, ByVal NomeFileAllegato As String) As String

        ' SalvaQueryXMLPerAllegatoMail300 writes the same file content as the 250 function for
        ' equal inputs: same comment, same attributes, same order and the same ".lxq" path.
        Dim DocumentoXML As New XmlDocument()
        Dim XMLWriter As XmlTextWriter
        Dim XMLEncoding As Text.Encoding = Text.Encoding.UTF8
        Dim NomeFileDaSalvare As String = ""

        NomeFileAllegato = ModificaCaratteriErrati(NomeFileAllegato)

        ' The 250 and 300 functions map an attachment name to the same path, so a call to one
        ' replaces the file left by the other.
        NomeFileDaSalvare = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\" & NomeFileAllegato & ".lxq"

        ' Deleting first means an older attachment with this name never survives into the new
        ' file.
        If System.IO.File.Exists(NomeFileDaSalvare) Then
            System.IO.File.Delete(NomeFileDaSalvare)
        End If

        XMLWriter = New XmlTextWriter(NomeFileDaSalvare, XMLEncoding)

        XMLWriter.Formatting = Formatting.Indented

        XMLWriter.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")

        'Scrive il commento iniziale
        XMLWriter.WriteComment("Oggetto LanleRix")

        'Scrive il tag di inizio
        XMLWriter.WriteStartElement("Oggetto")

        'Scrive le coppie attributo-valore
        XMLWriter.WriteStartAttribute("VersioneDataBase")
        XMLWriter.WriteString(VersioneDataBase.ToString)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("TipoQuery")
        XMLWriter.WriteString(TipoQuery)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("NomeServer")
        XMLWriter.WriteString(NomeServer)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("NomeDataBase")
        XMLWriter.WriteString(NomeDataBase)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaQuery")
        XMLWriter.WriteString(StringaQuerySQL)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaCount")
        XMLWriter.WriteString(StringaCountSQL)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaMostraElementi")
        XMLWriter.WriteString(StringaWhereSQLMostraElementi)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("IsHardware")
        If SwIsHardware Then
            XMLWriter.WriteString("1")
        Else
            XMLWriter.WriteString("0")
        End If
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("IncludiScarico")
        If SwIncludiScarico Then
            XMLWriter.WriteString("1")
        Else
            XMLWriter.WriteString("0")
        End If
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("OrganizzazioneCorrente")
        XMLWriter.WriteString(SIDOrganizzazioneCorrente.ToString)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("HardwareCorrente")
        XMLWriter.WriteString(SIDHardwareCorrente.ToString)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("TitoloFinestra")
        XMLWriter.WriteString(TitoloFinestra)
        XMLWriter.WriteEndAttribute()

        'Scrive il tag di chiusura
        XMLWriter.WriteEndElement()

        XMLWriter.Flush()
        XMLWriter.Close()

        ' Returns the full path, including the added ".lxq".
        Return NomeFileDaSalvare

    End Function

    '*************************************************************************************************************************
    'FUNZIONE:      SalvaQueryXMLPerAllegatoMail350
    'Descrizione:   Permette di salvare su disco una struttura XML di una query SQL da inviare in allegato per MAIL
    'Data:          10/02/2014
    '*************************************************************************************************************************
    Public Function SalvaQueryXMLPerAllegatoMail350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal VersioneDataBase As Version, _
                                                    ByVal TipoQuery As TipoQuerySQL, ByVal SwSelectWithDistinct As Boolean, _
                                                    ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, _
                                                    ByVal StringaFromSQLFallBack1 As String, ByVal StringaJoinSQLFallBack1 As String, ByVal StringaWhereSQLFallBack1 As String, _
                                                    ByVal StringaFromSQLFallBack2 As String, ByVal StringaJoinSQLFallBack2 As String, ByVal StringaWhereSQLFallBack2 As String, _
                                                    ByVal StringaFromSQLMostraElementi As String, ByVal StringaJoinSQLMostraElementi As String, ByVal StringaWhereSQLMostraElementi As String, _
                                                    ByVal SwIsHardware As Boolean, ByVal SwIncludiScarico As Boolean, ByVal SIDOrganizzazioneCorrente As Guid, ByVal SIDHardwareCorrente As Guid, _
                                                    ByVal NomeFileAllegato As String, ByVal TitoloFinestra As String) As String

        ' The parameter list ends with NomeFileAllegato before TitoloFinestra, the reverse of the
        ' 250 and 300 mail functions. Both are Strings, so a call written in the older order still
        ' compiles but swaps the file name and the window title.
        Dim DocumentoXML As New XmlDocument()
        Dim XMLWriter As XmlTextWriter
        Dim XMLEncoding As Text.Encoding = Text.Encoding.UTF8
        Dim NomeFileDaSalvare As String = ""

        ' The same sanitizing step runs on the attachment name as in the other mail functions.
        NomeFileAllegato = ModificaCaratteriErrati(NomeFileAllegato)

        ' Because of the ".lxq2" extension, a 350 attachment and a 250/300 attachment with the
        ' same name get different paths and can coexist in the cache folder.
        NomeFileDaSalvare = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\" & NomeFileAllegato & ".lxq2"

        ' Any earlier ".lxq2" file with this name is removed before the new one is written.
        If System.IO.File.Exists(NomeFileDaSalvare) Then
            System.IO.File.Delete(NomeFileDaSalvare)
        End If

        XMLWriter = New XmlTextWriter(NomeFileDaSalvare, XMLEncoding)

        XMLWriter.Formatting = Formatting.Indented

        ' This function writes the "Oggetto Query SQL 2.0" comment, unlike the "Oggetto LanleRix"
        ' of the 250/300 mail functions. A mailed ".lxq2" file therefore matches one saved through
        ' SalvaQueryXMLConDialog350 for the same inputs.
        XMLWriter.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")

        'Scrive il commento iniziale
        XMLWriter.WriteComment("Oggetto Query SQL 2.0")

        'Scrive il tag di inizio
        XMLWriter.WriteStartElement("Oggetto")

        'Scrive le coppie attributo-valore
        XMLWriter.WriteStartAttribute("VersioneDataBase")
        XMLWriter.WriteString(VersioneDataBase.ToString)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("TipoQuery")
        XMLWriter.WriteString(TipoQuery)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("NomeServer")
        XMLWriter.WriteString(NomeServer)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("NomeDataBase")
        XMLWriter.WriteString(NomeDataBase)
        XMLWriter.WriteEndAttribute()

        ' The DISTINCT flag is encoded as "1"/"0" and written ahead of the fragments, as in the
        ' dialog variant.
        XMLWriter.WriteStartAttribute("SelectWithDistinct")
        If SwSelectWithDistinct Then
            XMLWriter.WriteString("1")
        Else
            XMLWriter.WriteString("0")
        End If
        XMLWriter.WriteEndAttribute()

        ' The twelve fragment attributes follow in the same FROM, JOIN, WHERE order and with the
        ' same names as in SalvaQueryXMLConDialog350. Any reader written for one works for the
        ' other.
        XMLWriter.WriteStartAttribute("StringaFrom")
        XMLWriter.WriteString(StringaFromSQL)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaJoin")
        XMLWriter.WriteString(StringaJoinSQL)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaWhere")
        XMLWriter.WriteString(StringaWhereSQL)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaFromFallBack1")
        XMLWriter.WriteString(StringaFromSQLFallBack1)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaJoinFallBack1")
        XMLWriter.WriteString(StringaJoinSQLFallBack1)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaWhereFallBack1")
        XMLWriter.WriteString(StringaWhereSQLFallBack1)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaFromFallBack2")
        XMLWriter.WriteString(StringaFromSQLFallBack2)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaJoinFallBack2")
        XMLWriter.WriteString(StringaJoinSQLFallBack2)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaWhereFallBack2")
        XMLWriter.WriteString(StringaWhereSQLFallBack2)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaFromMostraElementi")
        XMLWriter.WriteString(StringaFromSQLMostraElementi)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaJoinMostraElementi")
        XMLWriter.WriteString(StringaJoinSQLMostraElementi)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("StringaWhereMostraElementi")
        XMLWriter.WriteString(StringaWhereSQLMostraElementi)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("IsHardware")
        If SwIsHardware Then
            XMLWriter.WriteString("1")
        Else
            XMLWriter.WriteString("0")
        End If
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("IncludiScarico")
        If SwIncludiScarico Then
            XMLWriter.WriteString("1")
        Else
            XMLWriter.WriteString("0")
        End If
        XMLWriter.WriteEndAttribute()

        ' Identifiers use the default hyphenated Guid text, as in every other layout here.
        XMLWriter.WriteStartAttribute("OrganizzazioneCorrente")
        XMLWriter.WriteString(SIDOrganizzazioneCorrente.ToString)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("HardwareCorrente")
        XMLWriter.WriteString(SIDHardwareCorrente.ToString)
        XMLWriter.WriteEndAttribute()

        XMLWriter.WriteStartAttribute("TitoloFinestra")
        XMLWriter.WriteString(TitoloFinestra)
        XMLWriter.WriteEndAttribute()

        'Scrive il tag di chiusura
        XMLWriter.WriteEndElement()

        ' The file must be closed before its path is handed back for attaching.
        XMLWriter.Flush()
        XMLWriter.Close()

        ' Returns the full path ending in ".lxq2", built from the sanitized attachment name.
        Return NomeFileDaSalvare

    End Function

End Class
