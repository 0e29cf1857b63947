' Reads one typed value from an attribute of an XML header element for SQL Server CLR code,
' returning True with the converted value or False with a fallback. The first group takes the
' whole SqlXml, parses it into a new XmlDocument with external resolution off, uses the document's
' first child node as the header, and sends any parse error to the client through SqlContext.Pipe
' before trying the read. The second group takes a header node the caller already holds, so
' several values can be read after one parse. A missing attribute or unconvertible text is caught
' inside the function and returned as False, usually with the value set to zero, an empty string,
' GUID_NULLO or DATA_DUMMY.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server
Imports System.Xml
Imports System.Globalization

Partial Module Funzioni_XML

#Region "Ricerca dati direttamente dall'oggetto xml passato come parametro"

    ''' <summary>
    ''' Every call parses the whole XML again, so reading several values this way parses it once per
    ''' value; the XMLObjectHeader variants below avoid that.
    ''' </summary>
    Public Function RicercaInt32DaMainXMLObject(ByVal MainXMLObject As SqlXml, _
                                                ByVal NomeValore As String, _
                                                ByRef Valore As SqlInt32) As Boolean

        Dim XMLObjectDoc As New XmlDocument()
        Dim XMLObjectHeader As XmlNode
        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim StringaErrore As String = ""
        Dim SessoRitorno As Boolean = False

        ' With no resolver, DTDs and external entities named in the XML are not fetched while
        ' loading.
        XMLObjectDoc.XmlResolver = Nothing

        Try
            ' Reading Value on a null SqlXml throws, so null input is caught here and takes the
            ' same path as malformed XML.
            XMLObjectDoc.LoadXml(MainXMLObject.Value)
            ' The header must be the very first node: if a declaration or comment comes first,
            ' that node has no attribute collection, and every lookup fails and returns False.
            XMLObjectHeader = XMLObjectDoc.FirstChild
        Catch ex As Exception
            SessoRitorno = False
            StringaErrore = ex.Message + " (RicercaInt32DaMainXMLObject - 0001)"
            ' The text goes to the client as an informational message and the function carries on
            ' instead of stopping.
            pipe.Send(StringaErrore.ToString)
        End Try

        ' SessoRitorno is still False on every path that reaches here, so the read always runs;
        ' after a failed load the header is Nothing, the read throws, and the result is 0 and
        ' False.
        If SessoRitorno = False Then
            Try
                ' An absent attribute gives Nothing, and reading its Value throws into the catch;
                ' present text goes through Visual Basic string-to-number conversion, so "300"
                ' gives 300 and True, while "abc" gives 0 and False.
                Valore = CType(XMLObjectHeader.Attributes(NomeValore).Value, Integer)
                SessoRitorno = True
            Catch ex As Exception
                Valore = 0
            End Try
        Else
            SessoRitorno = False
        End If

        Return SessoRitorno
    End Function




    ''' <summary>
    ''' Same steps as the Int32 version, but the result must fit in a Short, so "40000" overflows
    ''' and gives 0 and False.
    ''' </summary>
    Public Function RicercaInt16DaMainXMLObject(ByVal MainXMLObject As SqlXml, _
                                                ByVal NomeValore As String, _
                                                ByRef Valore As SqlInt16) As Boolean

        Dim XMLObjectDoc As New XmlDocument()
        Dim XMLObjectHeader As XmlNode
        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim StringaErrore As String = ""
        Dim SessoRitorno As Boolean = False

        XMLObjectDoc.XmlResolver = Nothing

        Try
            XMLObjectDoc.LoadXml(MainXMLObject.Value)
            XMLObjectHeader = XMLObjectDoc.FirstChild
        Catch ex As Exception
            SessoRitorno = False
            StringaErrore = ex.Message + " (RicercaInt16DaMainXMLObject - 0001)"
            pipe.Send(StringaErrore.ToString)
        End Try

        If SessoRitorno = False Then
            Try
                Valore = CType(XMLObjectHeader.Attributes(NomeValore).Value, Short)
                SessoRitorno = True
            Catch ex As Exception
                Valore = CType(0, Short)
            End Try
        Else
            SessoRitorno = False
        End If

        Return SessoRitorno
    End Function




    ''' <summary>
    ''' Same steps with a Byte, so only 0 to 255 succeed: "255" gives 255 and True, while "256" or
    ''' "-1" gives 0 and False.
    ''' </summary>
    Public Function RicercaInt8DaMainXMLObject(ByVal MainXMLObject As SqlXml, _
                                               ByVal NomeValore As String, _
                                               ByRef Valore As SqlByte) As Boolean

        Dim XMLObjectDoc As New XmlDocument()
        Dim XMLObjectHeader As XmlNode
        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim StringaErrore As String = ""
        Dim SessoRitorno As Boolean = False

        XMLObjectDoc.XmlResolver = Nothing

        Try
            XMLObjectDoc.LoadXml(MainXMLObject.Value)
            XMLObjectHeader = XMLObjectDoc.FirstChild
        Catch ex As Exception
            SessoRitorno = False
            StringaErrore = ex.Message + " (RicercaInt8DaMainXMLObject - 0001)"
            pipe.Send(StringaErrore.ToString)
        End Try

        If SessoRitorno = False Then
            Try
                Valore = CType(XMLObjectHeader.Attributes(NomeValore).Value, Byte)
                SessoRitorno = True
            Catch ex As Exception
                Valore = CType(0, Byte)
            End Try
        Else
            SessoRitorno = False
        End If

        Return SessoRitorno
    End Function



    ''' <summary>
    ''' Same steps, but the text is read by Single.Parse instead of a Visual Basic conversion.
    ''' </summary>
    Public Function RicercaSingleDaMainXMLObject(ByVal MainXMLObject As SqlXml, _
                                                 ByVal NomeValore As String, _
                                                 ByRef Valore As SqlSingle) As Boolean

        Dim XMLObjectDoc As New XmlDocument()
        Dim XMLObjectHeader As XmlNode
        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim StringaErrore As String = ""
        Dim SessoRitorno As Boolean = False

        XMLObjectDoc.XmlResolver = Nothing

        Try
            XMLObjectDoc.LoadXml(MainXMLObject.Value)
            XMLObjectHeader = XMLObjectDoc.FirstChild
        Catch ex As Exception
            SessoRitorno = False
            StringaErrore = ex.Message + " (RicercaSingleDaMainXMLObject - 0001)"
            pipe.Send(StringaErrore.ToString)
        End Try

        If SessoRitorno = False Then
            Try
                ' The text is read with invariant rules, so the decimal separator is a dot
                ' whatever the current thread culture.
                Valore = Single.Parse(XMLObjectHeader.Attributes(NomeValore).Value, CultureInfo.InvariantCulture)
                SessoRitorno = True
            Catch ex As Exception
                Valore = CType(0, Single)
            End Try
        Else
            SessoRitorno = False
        End If

        Return SessoRitorno
    End Function



    ''' <summary>
    ''' Same steps as the Single version, at double precision.
    ''' </summary>
    Public Function RicercaDoubleDaMainXMLObject(ByVal MainXMLObject As SqlXml, _
                                                 ByVal NomeValore As String, _
                                                 ByRef Valore As SqlDouble) As Boolean

        Dim XMLObjectDoc As New XmlDocument()
        Dim XMLObjectHeader As XmlNode
        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim StringaErrore As String = ""
        Dim SessoRitorno As Boolean = False

        XMLObjectDoc.XmlResolver = Nothing

        Try
            XMLObjectDoc.LoadXml(MainXMLObject.Value)
            XMLObjectHeader = XMLObjectDoc.FirstChild
        Catch ex As Exception
            SessoRitorno = False
            StringaErrore = ex.Message + " (RicercaDoubleDaMainXMLObject - 0001)"
            pipe.Send(StringaErrore.ToString)
        End Try

        If SessoRitorno = False Then
            Try
                ' With invariant rules a comma counts as a thousands separator, so "1,5" is read
                ' as 15 and returns True, not 1.5.
                Valore = Double.Parse(XMLObjectHeader.Attributes(NomeValore).Value, CultureInfo.InvariantCulture)
                SessoRitorno = True
            Catch ex As Exception
                Valore = CType(0, Double)
            End Try
        Else
            SessoRitorno = False
        End If

        Return SessoRitorno
    End Function

#End Region


#Region "Ricerca dal nodo header del file xml passato come parametro dell'oggetto I.D."

    ''' <summary>
    ''' A present attribute is returned unchanged, even when empty (True with ""); a missing
    ''' attribute or a Nothing node gives an empty, non-null SqlString and False.
    ''' </summary>
    Public Function RicercaStringaDaXMLObjectHeader(ByVal XMLObjectHeader As XmlNode, _
                                                    ByVal NomeValore As String, _
                                                    ByRef Valore As SqlString) As Boolean

        Dim SessoRitorno As Boolean = False

        Try
            Valore = CType(XMLObjectHeader.Attributes(NomeValore).Value, String)
            SessoRitorno = True
        Catch ex As Exception
            Valore = CType("", SqlString)
            SessoRitorno = False
        End Try

        Return SessoRitorno
    End Function


    ''' <summary>
    ''' A GUID is read in two stages, so a missing attribute and text that is not a GUID both end as
    ''' GUID_NULLO and False.
    ''' </summary>
    Public Function RicercaGUIDDaXMLObjectHeader(ByVal XMLObjectHeader As XmlNode, _
                                                 ByVal NomeValore As String, _
                                                 ByRef Valore As SqlGuid) As Boolean

        Dim SessoRitorno As Boolean = False
        Dim Stringa_GUID As String = ""

        Try
            Stringa_GUID = XMLObjectHeader.Attributes(NomeValore).Value
        Catch ex As Exception
            Stringa_GUID = ""
            ' Stringa_GUID is emptied here, so the parse below is skipped.
            Valore = AAA_Funzioni_Visual_Basic.GUID_NULLO
            SessoRitorno = False
        End Try

        ' Blank or whitespace-only text skips parsing and returns False without assigning Valore,
        ' so the caller's value stays as it was.
        If Not (Microsoft.VisualBasic.Trim(Stringa_GUID) = "") Then
            Try
                ' The Guid constructor takes the usual layouts (32 digits, with hyphens, braces or
                ' parentheses); anything else throws into the catch.
                Valore = New System.Guid(Stringa_GUID)
                SessoRitorno = True
            Catch ex As Exception
                Valore = AAA_Funzioni_Visual_Basic.GUID_NULLO
                SessoRitorno = False
            End Try
        End If

        Return SessoRitorno
    End Function


    ''' <summary>
    ''' Same rules as the Int32 header version, with a 64-bit range.
    ''' </summary>
    Public Function RicercaInt64DaXMLObjectHeader(ByVal XMLObjectHeader As XmlNode, _
                                                  ByVal NomeValore As String, _
                                                  ByRef Valore As SqlInt64) As Boolean

        Dim SessoRitorno As Boolean = False

        Try
            Valore = CType(XMLObjectHeader.Attributes(NomeValore).Value, Long)
            SessoRitorno = True
        Catch ex As Exception
            Valore = CType(0, Long)
            SessoRitorno = False
        End Try

        Return SessoRitorno
    End Function


    ''' <summary>
    ''' Same conversion and fallback as RicercaInt32DaMainXMLObject, without the parse step or the
    ''' pipe message.
    ''' </summary>
    Public Function RicercaInt32DaXMLObjectHeader(ByVal XMLObjectHeader As XmlNode, _
                                                  ByVal NomeValore As String, _
                                                  ByRef Valore As SqlInt32) As Boolean

        Dim SessoRitorno As Boolean = False

        Try
            Valore = CType(XMLObjectHeader.Attributes(NomeValore).Value, Integer)
            SessoRitorno = True
        Catch ex As Exception
            Valore = 0
            SessoRitorno = False
        End Try

        Return SessoRitorno
    End Function



    ''' <summary>
    ''' Short range: "-32768" gives True, "32768" gives 0 and False.
    ''' </summary>
    Public Function RicercaInt16DaXMLObjectHeader(ByVal XMLObjectHeader As XmlNode, _
                                                  ByVal NomeValore As String, _
                                                  ByRef Valore As SqlInt16) As Boolean

        Dim SessoRitorno As Boolean = False

        Try
            Valore = CType(XMLObjectHeader.Attributes(NomeValore).Value, Short)
            SessoRitorno = True
        Catch ex As Exception
            Valore = CType(0, Short)
            SessoRitorno = False
        End Try

        Return SessoRitorno
    End Function


    ''' <summary>
    ''' Byte range: a negative or over-255 value gives 0 and False.
    ''' </summary>
    Public Function RicercaInt8DaXMLObjectHeader(ByVal XMLObjectHeader As XmlNode, _
                                                 ByVal NomeValore As String, _
                                                 ByRef Valore As SqlByte) As Boolean

        Dim SessoRitorno As Boolean = False

        Try
            Valore = CType(XMLObjectHeader.Attributes(NomeValore).Value, Byte)
            SessoRitorno = True
        Catch ex As Exception
            Valore = CType(0, Byte)
            SessoRitorno = False
        End Try

        Return SessoRitorno
    End Function


    ''' <summary>
    ''' Invariant parse as in the MainXMLObject version, so a dot is the only decimal separator.
    ''' </summary>
    Public Function RicercaSingleDaXMLObjectHeader(ByVal XMLObjectHeader As XmlNode, _
                                                   ByVal NomeValore As String, _
                                                   ByRef Valore As SqlSingle) As Boolean

        Dim SessoRitorno As Boolean = False

        Try
            Valore = Single.Parse(XMLObjectHeader.Attributes(NomeValore).Value, CultureInfo.InvariantCulture)
            SessoRitorno = True
        Catch ex As Exception
            Valore = CType(0, Single)
            SessoRitorno = False
        End Try

        Return SessoRitorno
    End Function


    ''' <summary>
    ''' Same as the Single header version; a comma is again taken as a thousands separator.
    ''' </summary>
    Public Function RicercaDoubleDaXMLObjectHeader(ByVal XMLObjectHeader As XmlNode, _
                                                   ByVal NomeValore As String, _
                                                   ByRef Valore As SqlDouble) As Boolean

        Dim SessoRitorno As Boolean = False

        Try
            Valore = Double.Parse(XMLObjectHeader.Attributes(NomeValore).Value, CultureInfo.InvariantCulture)
            SessoRitorno = True
        Catch ex As Exception
            Valore = CType(0, Double)
            SessoRitorno = False
        End Try

        Return SessoRitorno
    End Function

    ''' <summary>
    ''' The same rules for a date attribute; a missing or unreadable one gives DATA_DUMMY and False.
    ''' </summary>
    Public Function RicercaDataDaXMLObjectHeader(ByVal XMLObjectHeader As XmlNode, _
                                                 ByVal NomeValore As String, _
                                                 ByRef Valore As SqlDateTime) As Boolean

        Dim SessoRitorno As Boolean = False

        Try
            ' The text is converted to Date first and then to SqlDateTime; a date that parses but
            ' falls before 1753-01-01, such as "0001-01-01", fails the second step and also ends
            ' in the catch.
            Valore = CType(XMLObjectHeader.Attributes(NomeValore).Value, Date)
            SessoRitorno = True
        Catch ex As Exception
            Valore = AAA_Funzioni_Visual_Basic.DATA_DUMMY
            SessoRitorno = False
        End Try

        Return SessoRitorno
    End Function

#End Region

End Module
