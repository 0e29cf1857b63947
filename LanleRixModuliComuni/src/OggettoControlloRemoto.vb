' Describes one way of reaching a remote host: a title, an executable path, a command-line
' template, a keystroke template, a deletion flag and an image. It opens that host as a custom
' program, telnet, http, https, ftp or ping. Each ConnettiHost pair works the same way. The
' overload that takes server, database and identifiers calls CaricaDati, which picks a query by
' database version and fills the NetBIOS name and address list. The overload that takes that name
' and list then lets the user choose a host in a dialog and launches the matching command or URL.
' The image is stored as an uppercase hex string, and a byte array and a MemoryStream are rebuilt
' from it whenever the image or the string is set or the image is read.
Imports System.IO
Imports LanleRix.StoredProcedures

Public Class OggettoControlloRemoto

    Private TitoloControlloRemoto_internal As String = ""
    Private PathProgrammaEseguibile_internal As String = ""
    ''' <summary>
    ''' Command-line template for the custom connection. After placeholder resolution it is the
    ''' whole command passed to Shell, so a program is named only if the template contains %PATH% or
    ''' a literal program path.
    ''' </summary>
    Private StringaParametri_internal As String = ""
    ''' <summary>
    ''' Keystroke template sent with SendKeys after the custom program starts; it takes the same
    ''' %ID% and %PATH% placeholders as the parameter template.
    ''' </summary>
    Private StringaParametriSendKeys_internal As String = ""
    Private IconaControllo_internal As Image
    Private SwOggettoEliminato_internal As Boolean = False

    ''' <summary>
    ''' These three fields hold the same image in three forms. The hex string is the stored one, and
    ''' the Immagine and ImmagineStringa accessors rebuild the byte array and stream from it or from
    ''' a saved image.
    ''' </summary>
    Private ImmagineMemoryStream_internal As MemoryStream
    Private ImmagineStringa_internal As String = ""
    Private ImmagineByteArray_internal As Byte()

    Public Sub New()
        CancellaDati()
    End Sub

    ''' <summary>
    ''' Resets the text fields and the deletion flag; the image string, byte array and stream are
    ''' left as they were, so an object reused after this call keeps its image.
    ''' </summary>
    Public Sub CancellaDati()
        TitoloControlloRemoto_internal = ""
        PathProgrammaEseguibile_internal = ""
        StringaParametri_internal = ""
        StringaParametriSendKeys_internal = ""
        SwOggettoEliminato_internal = False
    End Sub

    Public Property Immagine() As Image
        Get

            ' Each read decodes the hex string again, so every call returns a new Image and
            ' replaces the stored byte array and stream. A string that yields no byte array makes
            ' New MemoryStream throw, and the Catch turns that, like data that is not an image,
            ' into Nothing.
            Try
                ImmagineByteArray_internal = StringToByteArray(ImmagineStringa_internal)
                ' The stream stays in a field and is not closed, since an Image made by FromStream
                ' needs its stream for as long as the image is used.
                ImmagineMemoryStream_internal = New MemoryStream(ImmagineByteArray_internal)
                Return Image.FromStream(ImmagineMemoryStream_internal)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(value As Image)
            ImmagineMemoryStream_internal = New MemoryStream
            ' RawFormat saves the image in the format it was loaded in; an image made in memory
            ' has no encoder for its RawFormat and is saved as PNG.
            Dim FormatoImmagine As System.Drawing.Imaging.ImageFormat = value.RawFormat
            If FormatoImmagine.Guid = System.Drawing.Imaging.ImageFormat.MemoryBmp.Guid Then FormatoImmagine = System.Drawing.Imaging.ImageFormat.Png
            value.Save(ImmagineMemoryStream_internal, FormatoImmagine)
            ' Save leaves the stream position at its end; ToArray still copies every written byte.
            ImmagineByteArray_internal = ImmagineMemoryStream_internal.ToArray
            ' The hex form becomes the value ImmagineStringa returns, e.g. bytes 0x1F 0xA0 are
            ' stored as "1FA0".
            ImmagineStringa_internal = ByteArrayToString(ImmagineByteArray_internal)

        End Set
    End Property

    Public Property ImmagineStringa() As String
        Get
            Return ImmagineStringa_internal
        End Get
        Set(ByVal value As String)
            ' Setting the string keeps the byte array and stream in step with it. When the string
            ' cannot be decoded (empty, odd length or only two characters) the array is Nothing
            ' and an empty stream is used instead.
            ImmagineStringa_internal = value
            ImmagineByteArray_internal = StringToByteArray(ImmagineStringa_internal)
            ImmagineMemoryStream_internal = If(ImmagineByteArray_internal Is Nothing, New MemoryStream, New MemoryStream(ImmagineByteArray_internal))
        End Set
    End Property

    ''' <summary>
    ''' Returns the stream last built by the Immagine or ImmagineStringa accessors, or Nothing if
    ''' neither has run. After the Immagine setter its position is at the end, so a reader has to
    ''' rewind it first.
    ''' </summary>
    Public ReadOnly Property ImmagineMemoryStream() As MemoryStream
        Get
            Return ImmagineMemoryStream_internal
        End Get
    End Property

    Public ReadOnly Property ImmagineByteArray() As Byte()
        Get
            Return ImmagineByteArray_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored title only when it holds a character other than a space; Nothing, "" and
    ''' "   " all read back as "".
    ''' </summary>
    Public Property TitoloControllo() As String
        Get
            TitoloControllo = ""
            If Trim(TitoloControlloRemoto_internal) <> "" Then
                TitoloControllo = TitoloControlloRemoto_internal
            Else
                TitoloControllo = ""
            End If
        End Get
        Set(ByVal value As String)
            TitoloControlloRemoto_internal = value
        End Set
    End Property

    ''' <summary>
    ''' Same rule as TitoloControllo: a path of only spaces reads back as "".
    ''' ConnettiHostPersonalizzato quotes the raw field, not this property, for %PATH%.
    ''' </summary>
    Public Property PercorsoEseguibile() As String
        Get
            PercorsoEseguibile = ""
            If Trim(PathProgrammaEseguibile_internal) <> "" Then
                PercorsoEseguibile = PathProgrammaEseguibile_internal
            Else
                PercorsoEseguibile = ""
            End If
        End Get
        Set(ByVal value As String)
            PathProgrammaEseguibile_internal = value
        End Set
    End Property

    Public Property StringaParametri() As String
        Get
            StringaParametri = ""
            If Trim(StringaParametri_internal) <> "" Then
                StringaParametri = StringaParametri_internal
            Else
                StringaParametri = ""
            End If
        End Get
        Set(ByVal value As String)
            ' Comparing a String with = Nothing is also true for "", so Nothing is stored as "".
            If value = Nothing Then
                value = ""
            End If
            StringaParametri_internal = value
        End Set
    End Property

    ''' <summary>
    ''' This getter calls the String.Trim method rather than the Trim function, and a value of only
    ''' whitespace reads back as "".
    ''' </summary>
    Public Property StringaParametriSendKeys() As String
        Get
            StringaParametriSendKeys = ""
            If StringaParametriSendKeys_internal.Trim <> "" Then
                StringaParametriSendKeys = StringaParametriSendKeys_internal
            Else
                StringaParametriSendKeys = ""
            End If
        End Get
        Set(ByVal value As String)
            ' Storing "" instead of Nothing keeps the .Trim calls here and in
            ' ConnettiHostPersonalizzato from meeting a null reference.
            If value = Nothing Then
                value = ""
            End If
            StringaParametriSendKeys_internal = value
        End Set
    End Property

    ''' <summary>
    ''' Only stored and returned here; CancellaDati resets it to False and nothing else in this
    ''' class reads it.
    ''' </summary>
    Public Property OggettoEliminato() As Boolean
        Get
            Return SwOggettoEliminato_internal
        End Get
        Set(ByVal value As Boolean)
            SwOggettoEliminato_internal = value
        End Set
    End Property

    ''' <summary>
    ''' Decodes a hex string two characters per byte. Only strings longer than two characters with
    ''' even length are decoded; otherwise the function is never assigned and returns Nothing.
    ''' Example: "1FA0" has length 4, so a holds two bytes; i=1 fills index 0 from "1F" (31) and i=3
    ''' fills index 1 from "A0" (160).
    ''' </summary>
    Public Function StringToByteArray(StringaHex As String) As Byte()
        If Len(StringaHex) > 2 AndAlso Len(StringaHex) Mod 2 = 0 Then
            ' Upper bound (len-1)\2 gives len/2 elements for an even length, e.g. 4 characters
            ' give bounds 0 to 1.
            Dim a(((Len(StringaHex) - 1) \ 2)) As Byte
            For i As Integer = 1 To Len(StringaHex) - 1 Step 2
                ' i is always odd, so (i-1)/2 is a whole number even though / is floating-point
                ' division.
                a((i - 1) / 2) = StringToByte(Mid(StringaHex, i, 2))
            Next
            StringToByteArray = a
        End If
    End Function

    ''' <summary>
    ''' Converts one pair of hex digits, in any letter case, to first digit times 16 plus second
    ''' digit. Example: "7c" becomes "7C", and 7*16=112 plus 12 gives 124. If either character is
    ''' outside 0-9 and A-F, as in "G1", the result is 0 rather than an error.
    ''' </summary>
    Public Function StringToByte(StringaHex As String) As Byte
        StringaHex = UCase(StringaHex)
        Dim a As Byte
        Dim Cifra1, Cifra2 As String
        ' Left and Right take the first and last character; for the two-character pieces
        ' StringToByteArray passes, these are the two digits.
        Cifra1 = Left(StringaHex, 1)
        Cifra2 = Right(StringaHex, 1)
        If ((Cifra1 <= "F" And Cifra1 >= "A") Or (Cifra1 <= "9" And Cifra1 >= "0")) And _
           ((Cifra2 <= "F" And Cifra2 >= "A") Or (Cifra2 <= "9" And Cifra2 >= "0")) Then
            Select Case Cifra1
                Case "F" : a = 240
                Case "E" : a = 224
                Case "D" : a = 208
                Case "C" : a = 192
                Case "B" : a = 176
                Case "A" : a = 160
                ' Digits 0-9 go through Val, so "7" gives 7*16 = 112.
                Case Else : a = (Val(Cifra1) * 16)
            End Select
            Select Case Cifra2
                Case "F" : a += 15
                Case "E" : a += 14
                Case "D" : a += 13
                Case "C" : a += 12
                Case "B" : a += 11
                Case "A" : a += 10
                Case Else : a += (Val(Cifra2))
            End Select
        Else
            a = 0
        End If
        Return a
    End Function

    ''' <summary>
    ''' BitConverter.ToString writes uppercase pairs joined by dashes ("1F-A0"). Dropping the dashes
    ''' gives "1FA0", the form StringToByteArray reads back.
    ''' </summary>
    Public Function ByteArrayToString(ByteArray() As Byte) As String
        Return BitConverter.ToString(ByteArray).Replace("-", "")
    End Function


    ''' <summary>
    ''' Every server-based ConnettiHost overload follows this pattern: CaricaDati fills the name and
    ''' address list for the organisation and hardware identifiers, then the list-based overload
    ''' runs. After a database error the name stays "" and the list empty, and the dialog is still
    ''' shown.
    ''' </summary>
    Public Sub ConnettiHostPersonalizzato(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short, SIDOrganizzazione As Guid, SIDHardware As Guid)
        Dim NomeNetBIOS As String = ""
        Dim ListaIndirizziIP As New SortedList(Of String, String)
        CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, NomeNetBIOS, ListaIndirizziIP)
        Me.ConnettiHostPersonalizzato(NomeNetBIOS, ListaIndirizziIP)
    End Sub

    Public Sub ConnettiHostPersonalizzato(NomeNetBIOS As String, ListaIndirizziIP As System.Collections.Generic.SortedList(Of String, String))
        Dim PathProgrammaDaEseguire As String = ""
        Dim SendKeysPathProgrammaDaEseguire As String = ""
        Dim BError As Boolean = False
        Dim IdProcesso As Integer = 0

        ' A blank result from the dialog ends the method without launching anything.
        Dim NomeHostScelto As String = (New FormControlloRemotoSceltaConnessione).ShowDialogConDati(NomeNetBIOS, ListaIndirizziIP)
        If NomeHostScelto.Trim <> "" Then

            ' Both templates get %ID% replaced by the chosen host and %PATH% by the executable
            ' path in double quotes. Example: template "%PATH% /h %ID%" with path
            ' C:\Tools\client.exe and host SRV01 gives "C:\Tools\client.exe" /h SRV01 (the path
            ' kept in its quotes).
            PathProgrammaDaEseguire = StringaRisolta(NomeHostScelto, PathProgrammaEseguibile_internal, StringaParametri_internal)
            SendKeysPathProgrammaDaEseguire = StringaRisolta(NomeHostScelto, PathProgrammaEseguibile_internal, StringaParametriSendKeys_internal)
            If IdProcesso <> 0 Then
                Try
                    AppActivate(IdProcesso)
                Catch ex As Exception
                    IdProcesso = Shell(PathProgrammaDaEseguire, AppWinStyle.NormalFocus)
                End Try
            Else
                Try
                    ' Shell runs the whole resolved command line with normal focus; if it throws,
                    ' BError keeps the keystrokes below from being sent.
                    IdProcesso = Shell(PathProgrammaDaEseguire, AppWinStyle.NormalFocus)
                Catch ex As Exception
                    BError = True
                    MsgBox(My.Resources.Impossibile_eseguire_l_applicazione & ". " & _
                           My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & ".", MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
            End If
            If BError = False Then
                ' Keys are sent only when a keystroke template is set, and SendKeys.Send delivers
                ' them to whichever window is active when it runs.
                If StringaParametriSendKeys_internal.Trim <> "" Then
                    Try
                        SendKeys.Send(SendKeysPathProgrammaDaEseguire)
                    Catch ex As Exception
                        MsgBox(My.Resources.Errori_riscontrati_durante_l_esecuzione_della_funzione_SendKeys & ". " & _
                               My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                End If
            End If
        End If
    End Sub

    Public Sub ConnettiHostTelnet(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short, SIDOrganizzazione As Guid, SIDHardware As Guid)
        Dim NomeNetBIOS As String = ""
        Dim ListaIndirizziIP As New SortedList(Of String, String)
        CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, NomeNetBIOS, ListaIndirizziIP)
        ConnettiHostTelnet(NomeNetBIOS, ListaIndirizziIP)
    End Sub

    Public Sub ConnettiHostTelnet(NomeNetBIOS As String, ListaIndirizziIP As System.Collections.Generic.SortedList(Of String, String))
        Dim NomeHostScelto As String = (New FormControlloRemotoSceltaConnessione).ShowDialogConDati(NomeNetBIOS, ListaIndirizziIP)
        If NomeHostScelto.Trim <> "" Then
            Try
                ' Telnet gets the chosen host, with spaces removed, as its only argument.
                Shell("telnet " & SenzaSpazi(NomeHostScelto), AppWinStyle.NormalFocus)
            Catch ex As Exception
                MsgBox(My.Resources.Impossibile_eseguire_l_applicazione & ". " & _
                       My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & ".", MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    Public Sub ConnettiHostHTTP(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short, SIDOrganizzazione As Guid, SIDHardware As Guid)
        Dim NomeNetBIOS As String = ""
        Dim ListaIndirizziIP As New SortedList(Of String, String)
        CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, NomeNetBIOS, ListaIndirizziIP)
        ConnettiHostHTTP(NomeNetBIOS, ListaIndirizziIP)
    End Sub

    Public Sub ConnettiHostHTTP(NomeNetBIOS As String, ListaIndirizziIP As System.Collections.Generic.SortedList(Of String, String))
        Dim NomeHostScelto As String = (New FormControlloRemotoSceltaConnessione).ShowDialogConDati(NomeNetBIOS, ListaIndirizziIP)
        If NomeHostScelto.Trim <> "" Then
            ' Process.Start with a URL opens it with the program registered for the scheme; the
            ' HTTPS and FTP methods below differ only in the scheme.
            System.Diagnostics.Process.Start("http://" & SenzaSpazi(NomeHostScelto))
        End If
    End Sub

    Public Sub ConnettiHostHTTPS(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short, SIDOrganizzazione As Guid, SIDHardware As Guid)
        Dim NomeNetBIOS As String = ""
        Dim ListaIndirizziIP As New SortedList(Of String, String)
        CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, NomeNetBIOS, ListaIndirizziIP)
        ConnettiHostHTTPS(NomeNetBIOS, ListaIndirizziIP)
    End Sub

    Public Sub ConnettiHostHTTPS(NomeNetBIOS As String, ListaIndirizziIP As System.Collections.Generic.SortedList(Of String, String))
        Dim NomeHostScelto As String = (New FormControlloRemotoSceltaConnessione).ShowDialogConDati(NomeNetBIOS, ListaIndirizziIP)
        If NomeHostScelto.Trim <> "" Then
            System.Diagnostics.Process.Start("https://" & SenzaSpazi(NomeHostScelto))
        End If
    End Sub

    Public Sub ConnettiHostFTP(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short, SIDOrganizzazione As Guid, SIDHardware As Guid)
        Dim NomeNetBIOS As String = ""
        Dim ListaIndirizziIP As New SortedList(Of String, String)
        CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, NomeNetBIOS, ListaIndirizziIP)
        ConnettiHostFTP(NomeNetBIOS, ListaIndirizziIP)
    End Sub

    Public Sub ConnettiHostFTP(NomeNetBIOS As String, ListaIndirizziIP As System.Collections.Generic.SortedList(Of String, String))
        Dim NomeHostScelto As String = (New FormControlloRemotoSceltaConnessione).ShowDialogConDati(NomeNetBIOS, ListaIndirizziIP)
        If NomeHostScelto.Trim <> "" Then
            System.Diagnostics.Process.Start("ftp://" & SenzaSpazi(NomeHostScelto))
        End If
    End Sub

    Public Sub ConnettiHostPING(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short, SIDOrganizzazione As Guid, SIDHardware As Guid)
        Dim NomeNetBIOS As String = ""
        Dim ListaIndirizziIP As New SortedList(Of String, String)
        CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, NomeNetBIOS, ListaIndirizziIP)
        ConnettiHostPING(NomeNetBIOS, ListaIndirizziIP)
    End Sub

    Public Sub ConnettiHostPING(NomeNetBIOS As String, ListaIndirizziIP As System.Collections.Generic.SortedList(Of String, String))
        Dim NomeHostScelto As String = (New FormControlloRemotoSceltaConnessione).ShowDialogConDati(NomeNetBIOS, ListaIndirizziIP)
        Dim programma As String = ""
        If NomeHostScelto.Trim <> "" Then
            ' ping.exe is taken from the Windows system folder rather than found on the search
            ' path. -t keeps pinging until it is stopped, and NormalNoFocus opens its window
            ' without taking the focus.
            programma = Environment.GetFolderPath(Environment.SpecialFolder.System).ToString & _
                        "\ping.exe"
            Try
                Shell(programma & " " & SenzaSpazi(NomeHostScelto) & " -t", AppWinStyle.NormalNoFocus)
            Catch ex As Exception
                MsgBox(ex.Message, Microsoft.VisualBasic.MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

#Region "Funzioni di escaping"
    ''' <summary>
    ''' Resolves %ID% first and %PATH% second. Path is wrapped in double quotes so an executable
    ''' path containing spaces stays one item on the Shell command line.
    ''' </summary>
    Private Function StringaRisolta(Identificativo As String, Path As String, StringaDaRisolvere As String) As String
        Dim Stringa As String = ""
        Dim DoppioApice As String = Chr(34)
        Path = DoppioApice & Path & DoppioApice
        Stringa = StringaRisolviID(Identificativo, StringaDaRisolvere)
        StringaRisolta = StringaRisolviPath(Path, Stringa)
    End Function

    ''' <summary>
    ''' Replaces every %PATH%, in any letter case, with Path. Characters are copied one by one; at
    ''' the first match the text after the token is resolved by a recursive call and appended after
    ''' Path, and the loop ends. Strings shorter than the token are returned unchanged. Example:
    ''' "a%path%b" copies "a" and finds the token at position 2. The remainder has 8-(1+6)=1
    ''' character, "b", so the result is "a" &amp; Path &amp; "b".
    ''' </summary>
    Private Function StringaRisolviPath(Path As String, StringaDaRisolvere As String) As String
        Dim k As Short = 0
        Dim Stringa As String = ""
        Dim Limite2 As String = ""
        If Len(StringaDaRisolvere) >= Len("%PATH%") Then
            For i As Integer = 1 To Len(StringaDaRisolvere)
                If (Mid(StringaDaRisolvere, i, 1) = "%") Then
                    ' A "%" that does not start the token is copied like any other character, so
                    ' "50%" stays as it is.
                    If UCase(Mid(StringaDaRisolvere, i, Len("%PATH%"))) = "%PATH%" Then
                        k = Len(StringaDaRisolvere)
                        k = Len(Stringa)
                        ' Len(Stringa) equals the characters already copied, i-1, so this takes
                        ' exactly what follows the token.
                        Limite2 = Right(StringaDaRisolvere, Len(StringaDaRisolvere) - (Len(Stringa) + Len("%PATH%")))
                        Stringa &= Path & StringaRisolviPath(Path, Limite2)
                        Exit For
                    Else
                        Stringa += Mid(StringaDaRisolvere, i, 1)
                    End If
                Else
                    Stringa += Mid(StringaDaRisolvere, i, 1)
                End If
            Next
        Else
            Stringa = StringaDaRisolvere
        End If
        StringaRisolviPath = Stringa
    End Function

    ''' <summary>
    ''' Same algorithm as StringaRisolviPath for the four-character %ID% token: "x%ID%y" with host
    ''' SRV01 becomes "xSRV01y".
    ''' </summary>
    Private Function StringaRisolviID(Identificativo As String, StringaDaRisolvere As String) As String
        Dim k As Short = 0
        Dim Stringa As String = ""
        Dim Limite2 As String = ""
        If Len(StringaDaRisolvere) >= Len("%ID%") Then
            For i As Integer = 1 To Len(StringaDaRisolvere)
                If (Mid(StringaDaRisolvere, i, 1) = "%") Then
                    If UCase(Mid(StringaDaRisolvere, i, Len("%ID%"))) = "%ID%" Then
                        k = Len(StringaDaRisolvere)
                        k = Len(Stringa)
                        Limite2 = Right(StringaDaRisolvere, Len(StringaDaRisolvere) - (Len(Stringa) + Len("%ID%")))
                        Stringa &= Identificativo & StringaRisolviID(Identificativo, Limite2)
                        Exit For
                    Else
                        Stringa += Mid(StringaDaRisolvere, i, 1)
                    End If
                Else
                    Stringa += Mid(StringaDaRisolvere, i, 1)
                End If
            Next
        Else
            Stringa = StringaDaRisolvere
        End If
        StringaRisolviID = Stringa
    End Function

    Private Function SenzaSpazi(Stringa As String) As String
        SenzaSpazi = ""
        For i As Integer = 1 To Len(Stringa)
            If Mid(Stringa, i, 1) <> " " Then SenzaSpazi &= Mid(Stringa, i, 1)
        Next
    End Function
#End Region

#Region "Dati"
    ''' <summary>
    ''' Picks the loader by the version value returned for this server and database. Below 3.0.0 the
    ''' row has one address column, 3.0.0 up to 3.0.3 has separate IPv4 and IPv6 columns, and
    ''' anything higher has addresses in their own table. Version compares part by part, so 2.9 goes
    ''' to CaricaDati250, 3.0.2 to CaricaDati300 and 3.1.0 to CaricaDati350.
    ''' </summary>
    Private Sub CaricaDati(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short, SIDOrganizzazione As Guid, SIDHardware As Guid, ByRef NomeNetBIOS As String, ByRef ListaIndirizziIP As SortedList(Of String, String))
        Dim sp As New SP(ConnectionTimeOut)
        Dim v As Version
        v = sp.VersioneRidottaDatabase(NomeServer, NomeDatabase)
        If v < New Version(3, 0, 0) Then
            CaricaDati250(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, NomeNetBIOS, ListaIndirizziIP)
        ElseIf v >= New Version(3, 0, 0) AndAlso v <= New Version(3, 0, 3) Then
            CaricaDati300(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, NomeNetBIOS, ListaIndirizziIP)
        Else
            CaricaDati350(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, NomeNetBIOS, ListaIndirizziIP)
        End If
    End Sub

    ''' <summary>
    ''' Reads the oldest layout, where one Hardware row carries a single IndirizzoIP column. If the
    ''' connection cannot be opened, the outputs are left as they were; a failing query shows its
    ''' message in a box instead.
    ''' </summary>
    Public Sub CaricaDati250(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short, SIDOrganizzazione As Guid, SIDHardware As Guid, ByRef NomeNetBIOS As String, ByRef ListaIndirizziIP As SortedList(Of String, String))
        Dim SqlConnection As SqlClient.SqlConnection
        Dim SqlCommand As SqlClient.SqlCommand
        Dim SqlDataReader As SqlClient.SqlDataReader = Nothing
        Dim nStringaSql As String = ""
        Dim BError As Boolean = False
        Dim NomeErrore = ""
        Dim s As String
        Dim i As Integer
        Dim SP As New SP(ConnectionTimeOut)
        SqlConnection = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            SqlConnection.Open()
        Catch ex As Exception
            BError = True
            NomeErrore = ex.Message
        End Try
        If BError = False Then
            Try
                nStringaSql = "Select NomeNetBIOS, IndirizzoIP"
                nStringaSql += " from Hardware"
                nStringaSql = nStringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                nStringaSql = nStringaSql & "   and SIDHardware = @SIDHardware"

                BError = False
                SqlCommand = New SqlClient.SqlCommand(nStringaSql, SqlConnection)
                ' The Guid parameters are passed as their string form.
                SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                SqlCommand.Parameters.AddWithValue("@SIDHardware", SIDHardware.ToString)
                Try
                    SqlDataReader = SqlCommand.ExecuteReader()
                Catch ex As Exception
                    BError = True
                    NomeErrore = ex.Message
                End Try
                If BError = False Then
                    With SqlDataReader
                        If .HasRows Then
                            ' Only the first matching row is used; both columns are read as
                            ' strings and trimmed, and a blank address is not added.
                            .Read()
                            i = 0
                            NomeNetBIOS = .GetString(i).Trim
                            i += 1
                            s = .GetString(i).Trim
                            If s.Trim <> "" Then
                                ' The address is both key and value; SortedList keeps the list
                                ' ordered by the address string.
                                ListaIndirizziIP.Add(s, s)
                            End If
                        End If
                    End With
                Else
                    MsgBox(NomeErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Finally
                ' The Finally closes reader and connection whether the read succeeded or not.
                If SqlDataReader IsNot Nothing Then SqlDataReader.Close()
                SqlConnection.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow as CaricaDati250 for the 3.0.0 to 3.0.3 layout, where the row carries
    ''' IndirizzoIPv4 and IndirizzoIPv6 and each non-blank one is added.
    ''' </summary>
    Public Sub CaricaDati300(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short, SIDOrganizzazione As Guid, SIDHardware As Guid, ByRef NomeNetBIOS As String, ByRef ListaIndirizziIP As SortedList(Of String, String))
        Dim SqlConnection As SqlClient.SqlConnection
        Dim SqlCommand As SqlClient.SqlCommand
        Dim SqlDataReader As SqlClient.SqlDataReader = Nothing
        Dim nStringaSql As String = ""
        Dim BError As Boolean = False
        Dim NomeErrore = ""
        Dim s1, s2 As String
        Dim i As Integer
        Dim SP As New SP(ConnectionTimeOut)
        SqlConnection = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            SqlConnection.Open()
        Catch ex As Exception
            BError = True
            NomeErrore = ex.Message
        End Try
        If BError = False Then
            Try
                nStringaSql = "Select NomeNetBIOS, IndirizzoIPv4, IndirizzoIPv6"
                nStringaSql += " from Hardware"
                nStringaSql = nStringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                nStringaSql = nStringaSql & "   and SIDHardware = @SIDHardware"

                BError = False
                SqlCommand = New SqlClient.SqlCommand(nStringaSql, SqlConnection)
                SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                SqlCommand.Parameters.AddWithValue("@SIDHardware", SIDHardware.ToString)
                Try
                    SqlDataReader = SqlCommand.ExecuteReader()
                Catch ex As Exception
                    BError = True
                    NomeErrore = ex.Message
                End Try
                If BError = False Then
                    With SqlDataReader
                        If .HasRows Then
                            .Read()
                            i = 0
                            NomeNetBIOS = .GetString(i).Trim
                            i += 1
                            s1 = .GetString(i).Trim
                            i += 1
                            s2 = .GetString(i).Trim
                            If s1.Trim <> "" Then
                                ListaIndirizziIP.Add(s1, s1)
                            End If
                            ' SortedList.Add throws on a key already present, so this relies on
                            ' the two columns holding different addresses.
                            If s2.Trim <> "" Then
                                ListaIndirizziIP.Add(s2, s2)
                            End If
                        End If
                    End With
                Else
                    MsgBox(NomeErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Finally
                If SqlDataReader IsNot Nothing Then SqlDataReader.Close()
                SqlConnection.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Newest layout: the NetBIOS name comes from Hardware and the addresses from
    ''' HardwareInterfacceIndirizziIP, one row each, with both queries on the same open connection.
    ''' </summary>
    Public Sub CaricaDati350(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short, SIDOrganizzazione As Guid, SIDHardware As Guid, ByRef NomeNetBIOS As String, ByRef ListaIndirizziIP As SortedList(Of String, String))
        Dim SqlConnection As SqlClient.SqlConnection
        Dim SqlCommand As SqlClient.SqlCommand
        Dim SqlDataReader As SqlClient.SqlDataReader = Nothing
        Dim nStringaSql As String = ""
        Dim BError As Boolean = False
        Dim NomeErrore = ""
        Dim SP As New SP(ConnectionTimeOut)
        SqlConnection = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            SqlConnection.Open()
        Catch ex As Exception
            BError = True
            NomeErrore = ex.Message
        End Try
        If BError = False Then
            Try
                nStringaSql = "Select NomeNetBIOS"
                nStringaSql += " from Hardware"
                nStringaSql = nStringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                nStringaSql = nStringaSql & "   and SIDHardware = @SIDHardware"

                BError = False
                SqlCommand = New SqlClient.SqlCommand(nStringaSql, SqlConnection)
                SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                SqlCommand.Parameters.AddWithValue("@SIDHardware", SIDHardware.ToString)
                Try
                    SqlDataReader = SqlCommand.ExecuteReader()
                Catch ex As Exception
                    BError = True
                    NomeErrore = ex.Message
                End Try
                If BError = False Then
                    With SqlDataReader
                        If .HasRows Then
                            .Read()
                            NomeNetBIOS = .GetString(0).Trim
                        End If
                        ' The first reader is closed before the second command runs, because a
                        ' SqlConnection without multiple active result sets allows only one open
                        ' reader at a time.
                        .Close()
                    End With

                    nStringaSql = "Select IndirizzoIP"
                    nStringaSql += " from HardwareInterfacceIndirizziIP"
                    nStringaSql = nStringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                    nStringaSql = nStringaSql & "   and SIDHardware = @SIDHardware"

                    BError = False
                    SqlCommand = New SqlClient.SqlCommand(nStringaSql, SqlConnection)
                    SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                    SqlCommand.Parameters.AddWithValue("@SIDHardware", SIDHardware.ToString)
                    Try
                        SqlDataReader = SqlCommand.ExecuteReader()
                    Catch ex As Exception
                        BError = True
                        NomeErrore = ex.Message
                    End Try
                    If BError = False Then
                        With SqlDataReader
                            If .HasRows Then
                                ' Unlike the older layouts, every returned row is read, so a host
                                ' can have any number of addresses.
                                Do While .Read = True
                                    Try
                                        ListaIndirizziIP.Add(.GetString(0).Trim, .GetString(0).Trim)
                                    Catch ex As Exception

                                    End Try
                                Loop
                            End If
                        End With
                    Else
                        MsgBox(NomeErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Else
                    ' Reached when the Hardware query itself fails; its message is shown and the
                    ' address query is not run.
                    MsgBox(NomeErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Finally
                If SqlDataReader IsNot Nothing Then SqlDataReader.Close()
                SqlConnection.Close()
            End Try
        End If
    End Sub
#End Region

End Class
