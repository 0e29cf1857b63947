' Adds a nested delegate type with two Guid parameters to the user control.
Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Argument order matters: SIDGruppoDiServizi comes first, then SIDServizioEnterprise.
    ''' </summary>
    Public Delegate Sub Evento_ServizioEnterpriseSelezionatoEventHandler(SIDGruppoDiServizi As Guid, SIDServizioEnterprise As Guid)

End Class
