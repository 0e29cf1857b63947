''' <summary>
''' Values and conversions shared by the classes of this library. SP hands the GUIDs on through its
''' read-only properties of the same names. The system rows use the fixed GUIDs the upgrade scripts
''' of this library write: ...0001 the default workstation, its type, the default work-info type and
''' the system operator, ...0002 the second system workstation; the connectors are numbered 1 to 4
''' as in Tabella_AggiornamentoConnettori.
''' </summary>
Friend Module Modulo_Comune

    Friend ReadOnly GUID_NULLO_internal As Guid = Guid.Empty
    Friend ReadOnly GUID_SISTEMA_internal As New Guid("00000000-0000-0000-0000-000000000001")
    Friend ReadOnly GUID_POSTAZIONE_CARICO_internal As New Guid("00000000-0000-0000-0000-000000000001")
    Friend ReadOnly GUID_POSTAZIONE_SCARICO_250_internal As New Guid("00000000-0000-0000-0000-000000000002")
    Friend ReadOnly GUID_ROOM_INGRESSO_internal As New Guid("00000000-0000-0000-0000-000000000001")
    Friend ReadOnly GUID_ROOM_USCITA_internal As New Guid("00000000-0000-0000-0000-000000000002")
    Friend ReadOnly GUID_TIPO_WORKINFO_NON_DEFINITA_internal As New Guid("00000000-0000-0000-0000-000000000001")
    Friend ReadOnly GUID_SOSPENSIONE_RIAPERTURA_TICKET_internal As New Guid("00000000-0000-0000-0000-000000000001")
    Friend ReadOnly GUID_LOGIXCON_internal As New Guid("00000000-0000-0000-0000-000000000001")
    Friend ReadOnly GUID_BRARIDEX_internal As New Guid("00000000-0000-0000-0000-000000000002")
    Friend ReadOnly GUID_LOGIXWEB_internal As New Guid("00000000-0000-0000-0000-000000000003")
    Friend ReadOnly GUID_LOGIXPORTAL_internal As New Guid("00000000-0000-0000-0000-000000000004")

    ''' <summary>
    ''' The date that stands for "no date", 1 January 1800, as the scripts write { d '1800-01-01' }.
    ''' </summary>
    Friend ReadOnly DATA_DUMMY_internal As Date = #1/1/1800#

    ''' <summary>
    ''' Text for an XML attribute value: Nothing gives "", and characters XML 1.0 cannot carry
    ''' (control characters other than tab, line feed and carriage return, lone surrogates) are
    ''' left out. Markup characters are escaped later by the XML writer.
    ''' </summary>
    Friend Function FormatStringToXML(ByVal Stringa As String) As String
        If Stringa Is Nothing Then Return ""
        Dim Risultato As New System.Text.StringBuilder(Stringa.Length)
        For i As Integer = 0 To Stringa.Length - 1
            Dim c As Char = Stringa(i)
            If Char.IsHighSurrogate(c) AndAlso i + 1 < Stringa.Length AndAlso Char.IsLowSurrogate(Stringa(i + 1)) Then
                Risultato.Append(c).Append(Stringa(i + 1))
                i += 1
            ElseIf System.Xml.XmlConvert.IsXmlChar(c) Then
                Risultato.Append(c)
            End If
        Next
        Return Risultato.ToString
    End Function

    ''' <summary>
    ''' Two uppercase hex digits per byte, in array order; Nothing gives "0".
    ''' </summary>
    Friend Function BinaryToString(ByVal ValoreBinario As Byte()) As String
        If ValoreBinario Is Nothing Then Return "0"
        Return BitConverter.ToString(ValoreBinario).Replace("-", "")
    End Function

    ''' <summary>
    ''' The bytes as a SQL binary literal, 0x followed by the hex digits; Nothing gives 0x0.
    ''' </summary>
    Friend Function BinaryToSQLString(ByVal ValoreBinario As Byte()) As String
        If ValoreBinario Is Nothing Then Return "0x0"
        Return "0x" & BinaryToString(ValoreBinario)
    End Function

    ''' <summary>
    ''' Reads hex text, with or without a leading 0x, two digits per byte; an odd last digit is the
    ''' high half of the last byte.
    ''' </summary>
    Friend Function StringToBinary(ByVal Stringa As String) As Byte()
        If Stringa Is Nothing Then Stringa = ""
        If Stringa.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then Stringa = Stringa.Substring(2)
        If Stringa.Length Mod 2 = 1 Then Stringa &= "0"
        Dim Campo(Stringa.Length \ 2 - 1) As Byte
        For i As Integer = 0 To Campo.Length - 1
            Campo(i) = Convert.ToByte(Stringa.Substring(i * 2, 2), 16)
        Next
        Return Campo
    End Function

End Module
