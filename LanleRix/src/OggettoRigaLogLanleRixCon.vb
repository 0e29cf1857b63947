' Pairs a log row number with an object type and an object name; all three are set by the
' constructor and exposed as public fields.
Option Strict On
Imports LanleRix.Libreria

Public Class OggettoRigaLogLanleRixCon
    Public NumeroRiga As Long
    Public TipoOggetto As LanleRixCon.MetodiRemoti.TipoOggettoRigaLog
    Public NomeOggetto As String

    Public Sub New(Riga As Long, Tipo As LanleRixCon.MetodiRemoti.TipoOggettoRigaLog, Nome As String)
        NumeroRiga = Riga
        TipoOggetto = Tipo
        NomeOggetto = Nome
    End Sub
End Class
