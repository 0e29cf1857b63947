''' <summary>
''' Tracks one GoTo operation by its row number and a confirmation flag, both held as SQL types so
''' that database nulls can be carried. One constructor creates a new, unconfirmed operation, and
''' the other restores both values as loaded. After that, ConfermaOperazione is the only way the
''' flag changes.
''' </summary>
Friend Class OperazioneGoTo

    Private NumeroRigaOperazioneGoTo_internal As System.Data.SqlTypes.SqlInt32
    Private SwOperazioneConfermata_internal As System.Data.SqlTypes.SqlBoolean


#Region "Construttori classe"

    Public Sub New(ByVal NumeroRigaOperazioneGoTo As System.Data.SqlTypes.SqlInt32)

        Me.NumeroRigaOperazioneGoTo_internal = NumeroRigaOperazioneGoTo
        ' A freshly created operation begins with a non-null False flag.
        Me.SwOperazioneConfermata_internal = CType(False, System.Data.SqlTypes.SqlBoolean)

    End Sub

    'Caricamento da DB
    Public Sub New(ByVal NumeroRigaOperazioneGoTo As System.Data.SqlTypes.SqlInt32, ByVal SwOperazioneConfermata As System.Data.SqlTypes.SqlBoolean)

        ' Values loaded this way may be SqlInt32.Null or SqlBoolean.Null and are kept without
        ' conversion.
        Me.NumeroRigaOperazioneGoTo_internal = NumeroRigaOperazioneGoTo
        Me.SwOperazioneConfermata_internal = SwOperazioneConfermata

    End Sub

#End Region

#Region "Proprietà classe"

    Public ReadOnly Property NumeroRiga() As System.Data.SqlTypes.SqlInt32
        Get
            Return Me.NumeroRigaOperazioneGoTo_internal
        End Get
    End Property

    Public ReadOnly Property SwOperazioneConfermata() As System.Data.SqlTypes.SqlBoolean
        Get
            Return Me.SwOperazioneConfermata_internal
        End Get
    End Property

#End Region


#Region "Metodi classe"

    ''' <summary>
    ''' Sets the flag to True. No method resets it, so confirmation lasts for the life of the
    ''' object.
    ''' </summary>
    Public Sub ConfermaOperazione()

        Me.SwOperazioneConfermata_internal = CType(True, System.Data.SqlTypes.SqlBoolean)

    End Sub

#End Region

End Class
