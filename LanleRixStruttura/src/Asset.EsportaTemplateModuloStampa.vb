' Reads data from a SQL Server database through SqlClient, with connection strings built by
' SP.StringaConnessione from a server and database name. Two lookup functions follow the same
' pattern: open a connection, run one parameterized query, copy the first row's Guid columns into
' ByRef arguments, and return True when a row was read. The export routine takes a tree node whose
' Tag describes a print module. It asks the user for a target file and walks the module header,
' its pages and each page's elements. It writes them as nested XML elements while advancing the
' control's progress bar. Errors are collected in flags and shown as message boxes rather than
' thrown to the caller.
Imports System.Data
Imports System.Data.DataRowView
Imports System.Data.SqlClient
Imports System.Data.SqlTypes


Imports System.IO
Imports System.IO.File
Imports System.IO.Directory

Imports Microsoft.VisualBasic
Imports System.Convert

Imports System.Xml


Imports System.Math


Imports System.ServiceProcess

Imports System.Text

Imports System.Threading.Thread

Imports LanleRix.DBM.DBM


Imports System.Net.Sockets


Imports LanleRix.StoredProcedures.BaseDati
Imports LanleRix.StoredProcedures
Imports LanleRix.GestioneStrutture
Imports LanleRix.Registry.GestioneRegistryPC
Imports LanleRix.IconeHardware

Imports LanleRix.Forms

Imports LanleRix.ImageControls

Imports LanleRix.Utility.ModuliComuni.Stringhe
Imports LanleRix.ModuliStampa
Imports LanleRix.ModuliStampa.GestioneModuliStampa


Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti
Imports DormeNix.RemoteMethods


Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Piantina grafica - metodi"
    ''' <summary>
    ''' Looks up where a workstation sits by reading its area, site, building, floor and room ids
    ''' from Postazioni for the given organization. It returns True after a row is read. A failed
    ''' connection or query returns False with no message. A missing row returns False after a
    ''' critical message box. The ByRef arguments are written only when a row is read, so on False
    ''' they keep whatever the caller passed in.
    ''' </summary>
    Public Function RecuperaPosizioneOggetto(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByRef Area As Guid, ByRef Sito As Guid, ByRef Building As Guid, ByRef Piano As Guid, ByRef Room As Guid, ByVal Postazione As Guid) As Boolean
        Dim FuncReturn As Boolean = False
        ' The SP instance is used here just to build the connection string from Server and
        ' DataBase; the timeout comes from the control.
        Dim Sp As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        Dim Connessione As New SqlConnection(Sp.StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Dim RecordSet As SqlDataReader
        Dim ErrFlag As Boolean
        Dim szSql As String

        'apertura connessione al db
        Try
            ' A failed Open sets ErrFlag, which skips the query and the Close below and makes the
            ' function return False.
            Connessione.Open()
        Catch ex As Exception
            ErrFlag = True
            Dim msgError As String = ex.Message
        End Try
        If Not ErrFlag Then
            'Lettura della posizione della postazione
            szSql = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
            szSql = szSql & " from Postazioni"
            szSql = szSql & " where SIDOrganizzazione = @SIDOrganizzazione"
            szSql = szSql & "   and SIDPostazione = @SIDPostazione"
            Comando = New SqlCommand(szSql, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Comando.Parameters.AddWithValue("@SIDPostazione", Postazione)
            Try
                ' A query failure is recorded only in ErrFlag; the exception text goes into a
                ' local and no message is shown.
                RecordSet = Comando.ExecuteReader
            Catch ex As Exception
                ErrFlag = True
                Dim msgError As String = ex.Message
            End Try
            If Not ErrFlag Then
                With RecordSet
                    ' HasRows followed by a single Read means that, if several rows match, the
                    ' first one the server returns is used. Each of the five columns must hold a
                    ' non-NULL uniqueidentifier, because GetGuid does not convert DBNull.
                    If .HasRows Then
                        .Read()
                        Area = .GetGuid(0)
                        Sito = .GetGuid(1)
                        Building = .GetGuid(2)
                        Piano = .GetGuid(3)
                        Room = .GetGuid(4)
                        FuncReturn = True
                    Else
                        ' The not-found case is the one failure the user sees, as a critical
                        ' message box with resource text.
                        ErrFlag = True
                        MsgBox(My.Resources.L_oggetto_non_è_stato_trovato_nel_database, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    ' The reader is closed before the connection, and both happen on the same path
                    ' where the query succeeded.
                    .Close()
                End With
            End If
            ' The connection is closed whenever it was opened, whether the query failed, found
            ' nothing or found a row.
            Connessione.Close()
        End If

        Return FuncReturn

    End Function

#End Region

#Region "Viste con le risorse disponibili - metodi"
    ''' <summary>
    ''' Looks up the type, manufacturer and model ids of one hardware item in the Hardware table,
    ''' using the same open, query and read pattern as RecuperaPosizioneOggetto. It returns True
    ''' after a row is read; the three ByRef arguments are untouched otherwise. Connection and query
    ''' failures return False silently, and a missing row shows a critical message box first.
    ''' </summary>
    Public Function RecuperaModelloHardware(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Hardware As Guid, ByRef TipoHardware As Guid, ByRef ProduttoreHardware As Guid, ByRef ModelloHardware As Guid) As Boolean
        Dim FuncReturn As Boolean = False
        ' This SP overload also receives Server and DataBase, but the connection string is still
        ' built explicitly from the same two values on the next line.
        Dim Sp As New LanleRix.StoredProcedures.SP(Server, DataBase, Me.ConnectionTimeOut_internal)
        Dim Connessione As New SqlConnection(Sp.StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Dim RecordSet As SqlDataReader
        Dim ErrFlag As Boolean
        Dim szSql As String

        'apertura connessione al db
        Try
            Connessione.Open()
        Catch ex As Exception
            ErrFlag = True
            Dim msgError As String = ex.Message
        End Try
        If Not ErrFlag Then
            'Lettura del modello dell'hardware
            szSql = "Select SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware"
            szSql = szSql & " from Hardware"
            szSql = szSql & " where SIDOrganizzazione = @SIDOrganizzazione"
            szSql = szSql & "   and SIDHardware = @SIDHardware"
            Comando = New SqlCommand(szSql, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Comando.Parameters.AddWithValue("@SIDHardware", Hardware)
            Try
                ' A failure here sets ErrFlag, so the reader is never touched and the connection
                ' is closed below.
                RecordSet = Comando.ExecuteReader
            Catch ex As Exception
                ErrFlag = True
                Dim msgError As String = ex.Message
            End Try
            If Not ErrFlag Then
                With RecordSet
                    ' Only the first matching row is read; the three columns must be non-NULL for
                    ' GetGuid to succeed.
                    If .HasRows Then
                        .Read()
                        TipoHardware = .GetGuid(0)
                        ProduttoreHardware = .GetGuid(1)
                        ModelloHardware = .GetGuid(2)
                        FuncReturn = True
                    Else
                        ErrFlag = True
                        MsgBox(My.Resources.L_oggetto_non_è_stato_trovato_nel_database, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    .Close()
                End With
            End If
            Connessione.Close()
        End If

        Return FuncReturn

    End Function

#End Region

#Region "Modulo di stampa - metodi"
    ''' <summary>
    ''' Exports the print module described by the selected node to an XML template file chosen by
    ''' the user. The root Modulo element carries the header attributes, with one Pagina child per
    ''' page and one Elemento child per page element. Page and element counts are read first to size
    ''' the progress bar. Two connections are opened because the page reader stays open while each
    ''' page's elements are queried. The whole export runs inside the check that the progress bar
    ''' exists, and the Finally block releases the writer, readers and connections on every path
    ''' through it.
    ''' </summary>
    Public Sub EsportaTemplateModuloStampa(ByRef NodoSelezionato As System.Windows.Forms.TreeNode)
        Dim Cn1 As System.Data.SqlClient.SqlConnection
        Dim Cn2 As System.Data.SqlClient.SqlConnection
        Dim Cmd1 As System.Data.SqlClient.SqlCommand
        Dim Cmd2 As System.Data.SqlClient.SqlCommand
        Dim r1 As System.Data.SqlClient.SqlDataReader
        Dim r2 As System.Data.SqlClient.SqlDataReader
        Dim szSql As String
        Dim ErrFlag As Boolean = False
        Dim ErrDescr As String
        Dim ErrFlag2 As Boolean = False
        Dim XmlModulo As New System.Xml.XmlDocument
        Dim Sav As New System.Windows.Forms.SaveFileDialog
        Dim path As String = ""
        Dim XmlWriter As System.Xml.XmlTextWriter
        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim VersioneDatabase As Version
        Dim SIDModulo As System.Guid
        Dim DescrModulo As String
        Dim TipoNodo As Integer
        Dim TipoModulo As TipoModulo
        Dim PaginaWidth As Integer = 0
        Dim PaginaHeight As Integer = 0
        Dim SIDPagina As System.Guid
        Dim DescrPagina As String = ""
        Dim UltimoOrdineZ As Integer = 0
        Dim OrdineZElemento As Short = 0
        Dim CodiceElemento As Short = 0
        Dim ElementoTop As Integer = 0
        Dim ElementoLeft As Integer = 0
        Dim ElementoWidth As Integer = 0
        Dim ElementoHeight As Integer = 0
        Dim ResizableNS As Boolean = False
        Dim ResizableWE As Boolean = False
        Dim ImageElemento() As Byte
        Dim FontName As String = ""
        Dim FontSize As Byte = 0
        Dim ForeColor As Integer = 0
        Dim ForeColorTransparent As Boolean = False
        Dim BackColor As Integer = 0
        Dim BackColorTransparent As Boolean = 0
        Dim FontBold As Boolean = False
        Dim FontItalic As Boolean = False
        Dim FontUnderline As Boolean = False
        Dim FontHorizontalAlignment As Byte = 0
        Dim FontVerticalAlignment As Byte = 0
        Dim FontFormatString As String = ""
        Dim RigheElemento As Byte = 0
        Dim NumeroPagine As Integer = 0
        Dim NumeroElementi As Integer = 0

        ' The node's Tag is read through late binding. Its runtime object must expose NomeServer,
        ' NomeDataBase, VersioneDataBase, SIDModuloStampa and TipoNodo, or these assignments fail
        ' at run time.
        Dim Sp As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        NomeServer = NodoSelezionato.Tag.NomeServer
        NomeDatabase = NodoSelezionato.Tag.NomeDataBase
        VersioneDatabase = NodoSelezionato.Tag.VersioneDataBase
        SIDModulo = NodoSelezionato.Tag.SIDModuloStampa
        DescrModulo = NodoSelezionato.Text
        TipoNodo = NodoSelezionato.Tag.TipoNodo
        If Not NodoSelezionato Is Nothing Then
            ' The dialog proposes the node's text as file name and adds the lxt extension when the
            ' user types none.
            Sav.DefaultExt = "lxt"
            Sav.Filter = My.Resources.File_modello_di_LanleRix_LXT_LXT
            Sav.FilterIndex = 1
            Sav.RestoreDirectory = False
            Sav.FileName = NodoSelezionato.Text
            ' The Templates folder under Program Files is offered as the starting folder only when
            ' it exists; otherwise the dialog keeps its own default.
            path = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles).ToString & "\GarbeVo\LanleRix\Templates"
            If System.IO.Directory.Exists(path) Then
                Sav.InitialDirectory = path
            End If
            ' Nothing is opened or written unless the user confirms the dialog; Cancel ends the
            ' method silently.
            If Sav.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' Two separate connections are needed because r1 stays open on Cn1 while each
                ' page's elements are read on Cn2. A SqlConnection without multiple active result
                ' sets allows one open reader at a time.
                Cn1 = New System.Data.SqlClient.SqlConnection(Sp.StringaConnessione(NomeServer, NomeDatabase))
                Cn2 = New System.Data.SqlClient.SqlConnection(Sp.StringaConnessione(NomeServer, NomeDatabase))
                Try
                    Cn1.Open()
                    Cn2.Open()
                Catch ex As Exception
                    ' A failure opening either connection skips the whole export; its message is
                    ' shown by the Else branch at the end.
                    ErrFlag = True
                    ErrDescr = ex.Message
                End Try
                If Not ErrFlag Then
                    ' The Finally block below runs even if a reader or writer call throws, so the
                    ' progress bar is hidden and both connections are closed.
                    Try
                    If Not Me.ProgressBarCaricamentoDati_internal Is Nothing Then
                        ' The page count decides later whether the page loop runs at all. With
                        ' zero pages the file contains only the Modulo element and its attributes.
                        szSql = "Select count(*) as NumeroRecord"
                        szSql &= " from ModuliStampaPagine"
                        szSql &= " where SIDModuloStampa = @SIDModuloStampa"
                        Cmd1 = New System.Data.SqlClient.SqlCommand(szSql, Cn1)
                        Cmd1.Parameters.AddWithValue("@SIDModuloStampa", SIDModulo)
                        Try
                            r1 = Cmd1.ExecuteReader
                        Catch ex As Exception
                            ErrFlag2 = True
                            ErrDescr = ex.Message
                        End Try
                        If Not ErrFlag2 Then
                            With r1
                                If .HasRows Then
                                    .Read()
                                    NumeroPagine = .GetInt32(0)
                                End If
                                .Close()
                            End With
                        End If
                        ' The element count across all pages of the module becomes the progress
                        ' bar Maximum. For example, pages with 10, 12 and 8 elements give Maximum
                        ' 30, and the bar advances once per exported element.
                        szSql = "Select count(*) as NumeroRecord"
                        szSql &= " from ModuliStampaPagineElementi"
                        szSql &= " where SIDModuloStampa = @SIDModuloStampa"
                        Cmd1 = New System.Data.SqlClient.SqlCommand(szSql, Cn1)
                        Cmd1.Parameters.AddWithValue("@SIDModuloStampa", SIDModulo)
                        Try
                            r1 = Cmd1.ExecuteReader
                        Catch ex As Exception
                            ErrFlag2 = True
                            ErrDescr = ex.Message
                        End Try
                        If Not ErrFlag2 Then
                            With r1
                                If .HasRows Then
                                    .Read()
                                    NumeroElementi = .GetInt32(0)
                                    Me.ProgressBarCaricamentoDati_internal.Maximum = NumeroElementi
                                End If
                                .Close()
                            End With
                        End If
                        ' The bar is reset and shown before the header query, so it stays visible
                        ' for the whole export and is hidden again afterwards.
                        Me.ProgressBarCaricamentoDati_internal.Value = 0
                        Me.ProgressBarCaricamentoDati_internal.Visible = True
                        ' The module header supplies the type and the page size written as
                        ' attributes of the root element.
                        szSql = "Select TipoModulo, PaginaWidth, PaginaHeight"
                        szSql &= " from ModuliStampa"
                        szSql &= " where SIDModuloStampa = @SIDModuloStampa"
                        Cmd1 = New System.Data.SqlClient.SqlCommand(szSql, Cn1)
                        Cmd1.Parameters.AddWithValue("@SIDModuloStampa", SIDModulo)
                        Try
                            r1 = Cmd1.ExecuteReader
                        Catch ex As Exception
                            ErrFlag2 = True
                            ErrDescr = ex.Message
                        End Try
                        If Not ErrFlag2 Then
                            With r1
                                If .HasRows Then
                                    ' The output file is created only after the header row is
                                    ' found, so a module missing from ModuliStampa produces no
                                    ' file. XmlTextWriter opens the file for writing and replaces
                                    ' any existing file of the same name.
                                    XmlWriter = New System.Xml.XmlTextWriter(Sav.FileName, Encoding.UTF8)
                                    XmlWriter.Formatting = System.Xml.Formatting.Indented
                                    ' The XML declaration is written by hand as a processing
                                    ' instruction, before the comment and the root element, since
                                    ' it must come first in the file.
                                    XmlWriter.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
                                    XmlWriter.WriteComment("Modulo di stampa")
                                    .Read()
                                    ' TipoModulo is stored as a smallint, so it is read with
                                    ' GetInt16 and converted to the enumeration type.
                                    TipoModulo = .GetInt16(0)
                                    PaginaWidth = .GetInt32(1)
                                    PaginaHeight = .GetInt32(2)
                                    XmlWriter.WriteStartElement("Modulo")
                                    XmlWriter.WriteStartAttribute("VersioneMinima")
                                    XmlWriter.WriteString(VersioneDatabase.Major.ToString & "." & VersioneDatabase.Minor.ToString & "." & VersioneDatabase.Build.ToString)
                                    XmlWriter.WriteEndAttribute()
                                    XmlWriter.WriteStartAttribute("DescrizioneModulo")
                                    XmlWriter.WriteString(DescrModulo)
                                    XmlWriter.WriteEndAttribute()
                                    XmlWriter.WriteStartAttribute("TipoModulo")
                                    ' Val turns the enumeration into its numeric value, which is
                                    ' then converted to text. For example, a member with value 2
                                    ' is written as "2".
                                    XmlWriter.WriteString(Val(TipoModulo))
                                    XmlWriter.WriteEndAttribute()
                                    XmlWriter.WriteStartAttribute("PaginaWidth")
                                    XmlWriter.WriteString(PaginaWidth.ToString)
                                    XmlWriter.WriteEndAttribute()
                                    XmlWriter.WriteStartAttribute("PaginaHeight")
                                    XmlWriter.WriteString(PaginaHeight.ToString)
                                    XmlWriter.WriteEndAttribute()
                                Else
                                    ' A missing header counts as an error, and its resource
                                    ' message is shown at the end instead of the completion
                                    ' message.
                                    ErrFlag2 = True
                                    ErrDescr = My.Resources.L_oggetto_non_è_stato_trovato_nel_database
                                End If
                                .Close()
                            End With
                            ' The page loop needs both a found header, so that the writer exists,
                            ' and a positive page count from the earlier query.
                            If Not ErrFlag2 AndAlso NumeroPagine > 0 Then
                                ' The query has no ORDER BY, so pages are written in whatever
                                ' order the server returns them.
                                szSql = "Select SIDPagina, DescrizionePagina, UltimoOrdineZ"
                                szSql &= " from ModuliStampaPagine"
                                szSql &= " where SIDModuloStampa = @SIDModuloStampa"
                                Cmd1 = New System.Data.SqlClient.SqlCommand(szSql, Cn1)
                                Cmd1.Parameters.AddWithValue("@SIDModuloStampa", SIDModulo)
                                Try
                                    r1 = Cmd1.ExecuteReader
                                Catch ex As Exception
                                    ErrFlag2 = True
                                    ErrDescr = ex.Message
                                End Try
                                If Not ErrFlag2 Then
                                    With r1
                                        If .HasRows Then
                                            ' The loop stops at the first page whose element query
                                            ' failed. The page already open is still closed at the
                                            ' end of the loop body.
                                            Do While Not ErrFlag2 AndAlso .Read()
                                                SIDPagina = .GetGuid(0)
                                                ' Trim removes leading and trailing spaces from the
                                                ' stored description before it is written.
                                                DescrPagina = Trim(.GetString(1))
                                                UltimoOrdineZ = .GetInt32(2)
                                                ' The Pagina element stays open while its elements
                                                ' are written as children, and is closed after the
                                                ' inner loop.
                                                XmlWriter.WriteStartElement("Pagina")
                                                XmlWriter.WriteStartAttribute("DescrizionePagina")
                                                XmlWriter.WriteString(DescrPagina)
                                                XmlWriter.WriteEndAttribute()
                                                XmlWriter.WriteStartAttribute("UltimoOrdineZ")
                                                XmlWriter.WriteString(UltimoOrdineZ.ToString)
                                                XmlWriter.WriteEndAttribute()
                                                If Not ErrFlag2 Then
                                                    ' Elements are read per page on Cn2, filtered by
                                                    ' both module and page, because r1 is still
                                                    ' positioned on the current page row of Cn1.
                                                    szSql = "Select OrdineZ, CodiceElemento, ElementoTop,"
                                                    szSql &= " ElementoLeft, ElementoWidth, ElementoHeight,"
                                                    szSql &= " ResizableNS, ResizableWE, ImageElemento,"
                                                    szSql &= " FontName, FontSize, ForeColor, ForeColorTransparent,"
                                                    szSql &= " BackColor, BackColorTransparent, FontBold,"
                                                    szSql &= " FontItalic, FontUnderline, FontHorizontalAlignment,"
                                                    szSql &= " FontVerticalAlignment, FontFormatString,"
                                                    szSql &= " RigheElemento, Border"
                                                    szSql &= " from ModuliStampaPagineElementi"
                                                    szSql &= " where SIDModuloStampa = @SIDModuloStampa"
                                                    szSql &= "   and SIDPagina = @SIDPagina"
                                                    Cmd2 = New System.Data.SqlClient.SqlCommand(szSql, Cn2)
                                                    Cmd2.Parameters.AddWithValue("@SIDModuloStampa", SIDModulo)
                                                    Cmd2.Parameters.AddWithValue("@SIDPagina", SIDPagina)
                                                    Try
                                                        r2 = Cmd2.ExecuteReader
                                                    Catch ex As Exception
                                                        ErrFlag2 = True
                                                        ErrDescr = ex.Message
                                                    End Try
                                                    If Not ErrFlag2 Then
                                                        With r2
                                                            If .HasRows Then
                                                                ' Each element row becomes one Elemento child of the
                                                                ' current Pagina. Rows come in server order, and
                                                                ' OrdineZ is written so the stacking order can be
                                                                ' rebuilt on import.
                                                                Do While .Read()
                                                                    OrdineZElemento = .GetInt16(0)
                                                                    CodiceElemento = .GetInt16(1)
                                                                    ElementoTop = .GetInt32(2)
                                                                    ElementoLeft = .GetInt32(3)
                                                                    ElementoWidth = .GetInt32(4)
                                                                    ElementoHeight = .GetInt32(5)
                                                                    ResizableNS = .GetBoolean(6)
                                                                    ResizableWE = .GetBoolean(7)
                                                                    ' The array is reset first so that, if reading the
                                                                    ' image fails, for example because the column is
                                                                    ' NULL and DBNull cannot be assigned to a byte
                                                                    ' array, an empty ImageElemento is written. Such a
                                                                    ' failure only overwrites ErrDescr and does not stop
                                                                    ' the export.
                                                                    ImageElemento = New Byte() {}
                                                                    Try
                                                                        ImageElemento = .GetValue(8)
                                                                    Catch ex As Exception
                                                                        ErrDescr = ex.Message
                                                                    End Try
                                                                    ' Font name and format string are trimmed like the
                                                                    ' page description; size, alignments and row count
                                                                    ' come from tinyint columns read with GetByte.
                                                                    FontName = Trim(.GetString(9))
                                                                    FontSize = .GetByte(10)
                                                                    ForeColor = .GetInt32(11)
                                                                    ForeColorTransparent = .GetBoolean(12)
                                                                    BackColor = .GetInt32(13)
                                                                    BackColorTransparent = .GetBoolean(14)
                                                                    FontBold = .GetBoolean(15)
                                                                    FontItalic = .GetBoolean(16)
                                                                    FontUnderline = .GetBoolean(17)
                                                                    FontHorizontalAlignment = .GetByte(18)
                                                                    FontVerticalAlignment = .GetByte(19)
                                                                    FontFormatString = Trim(.GetString(20))
                                                                    RigheElemento = .GetByte(21)
                                                                    ' Border is read into a local declared inside the
                                                                    ' loop, and it is the last column of the select list
                                                                    ' at ordinal 22.
                                                                    Dim Border As Boolean = .GetBoolean(22)
                                                                    ' OrdineZ is written as an attribute of Elemento,
                                                                    ' while every other property becomes a child element
                                                                    ' holding its value as text.
                                                                    XmlWriter.WriteStartElement("Elemento")
                                                                    XmlWriter.WriteStartAttribute("OrdineZ")
                                                                    XmlWriter.WriteString(OrdineZElemento.ToString)
                                                                    XmlWriter.WriteEndAttribute()
                                                                    XmlWriter.WriteStartElement("CodiceElemento")
                                                                    XmlWriter.WriteString(CodiceElemento.ToString)
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("ElementoTop")
                                                                    XmlWriter.WriteString(ElementoTop.ToString)
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("ElementoLeft")
                                                                    XmlWriter.WriteString(ElementoLeft.ToString)
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("ElementoWidth")
                                                                    XmlWriter.WriteString(ElementoWidth.ToString)
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("ElementoHeight")
                                                                    XmlWriter.WriteString(ElementoHeight.ToString)
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("ResizableNS")
                                                                    ' Booleans are written as "1" or "0", not as "True"
                                                                    ' or "False", and the same convention is repeated
                                                                    ' for every flag below.
                                                                    If ResizableNS Then
                                                                        XmlWriter.WriteString("1")
                                                                    Else
                                                                        XmlWriter.WriteString("0")
                                                                    End If
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("ResizableWE")
                                                                    If ResizableWE Then
                                                                        XmlWriter.WriteString("1")
                                                                    Else
                                                                        XmlWriter.WriteString("0")
                                                                    End If
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("ImageElemento")
                                                                    ' WriteBinHex writes two hexadecimal characters per
                                                                    ' byte. For example, the bytes 1F and A0 give the
                                                                    ' text "1FA0", and an empty array gives an empty
                                                                    ' element.
                                                                    XmlWriter.WriteBinHex(ImageElemento, 0, ImageElemento.Length)
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("FontName")
                                                                    XmlWriter.WriteString(FontName)
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("FontSize")
                                                                    XmlWriter.WriteString(FontSize.ToString)
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("ForeColor")
                                                                    ' Colors are stored as Int32 and written as signed
                                                                    ' decimal text through ToString.
                                                                    XmlWriter.WriteString(ForeColor.ToString())
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("ForeColorTransparent")
                                                                    If ForeColorTransparent Then
                                                                        XmlWriter.WriteString("1")
                                                                    Else
                                                                        XmlWriter.WriteString("0")
                                                                    End If
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("BackColor")
                                                                    XmlWriter.WriteString(BackColor.ToString)
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("BackColorTransparent")
                                                                    If BackColorTransparent Then
                                                                        XmlWriter.WriteString("1")
                                                                    Else
                                                                        XmlWriter.WriteString("0")
                                                                    End If
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("FontBold")
                                                                    If FontBold Then
                                                                        XmlWriter.WriteString("1")
                                                                    Else
                                                                        XmlWriter.WriteString("0")
                                                                    End If
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("FontItalic")
                                                                    If FontItalic Then
                                                                        XmlWriter.WriteString("1")
                                                                    Else
                                                                        XmlWriter.WriteString("0")
                                                                    End If
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("FontUnderline")
                                                                    If FontUnderline Then
                                                                        XmlWriter.WriteString("1")
                                                                    Else
                                                                        XmlWriter.WriteString("0")
                                                                    End If
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("FontHorizontalAlignment")
                                                                    XmlWriter.WriteString(FontHorizontalAlignment.ToString)
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("FontVerticalAlignment")
                                                                    XmlWriter.WriteString(FontVerticalAlignment.ToString)
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("FontFormatString")
                                                                    XmlWriter.WriteString(FontFormatString)
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("RigheElemento")
                                                                    XmlWriter.WriteString(RigheElemento.ToString)
                                                                    XmlWriter.WriteEndElement()
                                                                    XmlWriter.WriteStartElement("Border")
                                                                    If Border Then
                                                                        XmlWriter.WriteString("1")
                                                                    Else
                                                                        XmlWriter.WriteString("0")
                                                                    End If
                                                                    XmlWriter.WriteEndElement()
                                                                    ' This closes the Elemento opened for the current
                                                                    ' row; the child elements above were each closed
                                                                    ' right after their value.
                                                                    XmlWriter.WriteEndElement()
                                                                    ' The guard keeps Value from exceeding Maximum,
                                                                    ' which would throw. Maximum came from the earlier
                                                                    ' count, and the rows actually read can outnumber it
                                                                    ' if elements were added in between.
                                                                    If Me.ProgressBarCaricamentoDati_internal.Value < Me.ProgressBarCaricamentoDati_internal.Maximum Then
                                                                        Me.ProgressBarCaricamentoDati_internal.Value += 1
                                                                    End If
                                                                Loop
                                                            End If
                                                            .Close()
                                                        End With
                                                    End If
                                                End If
                                                ' The Pagina element is closed after its elements,
                                                ' including when the element query for that page
                                                ' failed.
                                                XmlWriter.WriteEndElement()
                                            Loop
                                        End If
                                    End With
                                End If
                            End If
                            ' Flush pushes buffered output to the file. Close then writes end tags
                            ' for any elements still open, which includes the root Modulo, and
                            ' releases the file.
                            If Not XmlWriter Is Nothing Then
                                XmlWriter.Flush()
                                XmlWriter.Close()
                            End If
                        End If
                        ' The bar is hidden before either message box, so it does not remain on
                        ' screen while the user reads the result.
                        Me.ProgressBarCaricamentoDati_internal.Visible = False
                        If ErrFlag2 Then
                            ' Reached when one of the queries failed or the template header was not
                            ' found. ErrDescr holds the message of the last failure.
                            MsgBox(ErrDescr, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Else
                            ' The completion message appears whenever no query failed and the
                            ' header was found, including when the module has no pages.
                            MsgBox(My.Resources.Esportazione_completata, MsgBoxStyle.Information, My.Resources.Attenzione)
                        End If
                    End If
                    Finally
                        ' These calls run on every exit from the Try, including exceptions. The
                        ' writer is closed so the partially written file is not left locked.
                        If Not XmlWriter Is Nothing Then XmlWriter.Close()
                        If Not Me.ProgressBarCaricamentoDati_internal Is Nothing Then Me.ProgressBarCaricamentoDati_internal.Visible = False
                        ' r1 and r2 keep their last reader, and each is closed here.
                        If Not r2 Is Nothing Then r2.Close()
                        If Not r1 Is Nothing Then r1.Close()
                        ' Both connections were opened successfully to reach this block, so each
                        ' is closed here.
                        Cn1.Close()
                        Cn2.Close()
                    End Try
                Else
                    ' Reached only when opening one of the two connections failed; no file has
                    ' been created at this point.
                    MsgBox(ErrDescr, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If
        End If

    End Sub


#End Region

End Class
