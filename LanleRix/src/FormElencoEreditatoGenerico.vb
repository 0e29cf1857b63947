' Base forms of the list windows: each version's FormElenco…EreditatoNNN inherits one of these and
' overrides its hooks (heading, asynchronous load, layout and merge sub-menus); the shared grid and
' events come from FormMDIChildGenerico.
Public Class FormElencoChiamateEreditatoGenerico
    Inherits FormMDIChildGenerico
    ''' <summary>
    ''' Which list the window shows (open or closed tickets), as its ShowNoDialogConDati was told.
    ''' </summary>
    Protected TipoElencoCorrente_internal As TipoElencoChiamate
    ''' <summary>
    ''' Every hook in these bases has an empty body. A derived form that does not override one gets
    ''' nothing from calling it, not an error. Open and closed lists each have their own heading
    ''' hook.
    ''' </summary>
    Public Overridable Sub AggiungiTestataTabellaChiamateAperte()
    End Sub
    Public Overridable Sub AggiungiTestataTabellaChiamateChiuse()
    End Sub
    ''' <summary>
    ''' One load hook serves both list types. An override that must load only open or only closed
    ''' tickets has to read TipoElencoCorrente_internal itself.
    ''' </summary>
    Public Overridable Sub CaricaTabellaStoricoChiamateAsincrona()
    End Sub
    Public Overridable Sub CaricaSottomenuLayouts()
    End Sub
    Public Overridable Sub CaricaSottomenuUnisciCon()
    End Sub
End Class
''' <summary>
''' Besides the usual empty hooks, this is the only base here with a helper, used to swap
''' context-menu images.
''' </summary>
Public Class FormElencoHardwareEreditatoGenerico
    Inherits FormMDIChildGenerico
    ''' <summary>Gives a context-menu item the image in Flusso and disposes the image it had.</summary>
    Protected Sub SostituisciImmagineMenu(ByVal Voce As ToolStripMenuItem, ByVal Flusso As System.IO.Stream)
        ' The old image is read first because the assignment below drops the item's reference to
        ' it; reading it afterwards would get the new image and dispose that instead.
        Dim ImmaginePrecedente As Drawing.Image = Voce.Image
        ' If FromStream throws, the item keeps its old image and nothing is disposed. The stream
        ' must stay open while the image is in use, because GDI+ images built from a stream may
        ' read from it later.
        Voce.Image = Drawing.Image.FromStream(Flusso)
        ' An item that had no image yet skips the Dispose.
        If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()
    End Sub
    Public Overridable Sub AggiungiTestataTabellaHardware()
    End Sub
    Public Overridable Sub CaricaTabellaHardwareAsincrona()
    End Sub
    Public Overridable Sub CaricaSottomenuLayouts()
    End Sub
    Public Overridable Sub CaricaSottomenuUnisciCon()
    End Sub
End Class
''' <summary>
''' The Postazioni, ServiziEnterprise, Contratti and Fornitori bases share one shape: heading,
''' asynchronous load, layouts and merge hooks.
''' </summary>
Public Class FormElencoPostazioniEreditatoGenerico
    Inherits FormMDIChildGenerico
    Public Overridable Sub AggiungiTestataTabellaPostazioni()
    End Sub
    Public Overridable Sub CaricaTabellaPostazioniAsincrona()
    End Sub
    Public Overridable Sub CaricaSottomenuLayouts()
    End Sub
    Public Overridable Sub CaricaSottomenuUnisciCon()
    End Sub
End Class
Public Class FormElencoServiziEnterpriseEreditatoGenerico
    Inherits FormMDIChildGenerico
    Public Overridable Sub AggiungiTestataTabellaServiziEnterprise()
    End Sub
    Public Overridable Sub CaricaTabellaServiziEnterpriseAsincrona()
    End Sub
    Public Overridable Sub CaricaSottomenuLayouts()
    End Sub
    Public Overridable Sub CaricaSottomenuUnisciCon()
    End Sub
End Class
Public Class FormElencoContrattiEreditatoGenerico
    Inherits FormMDIChildGenerico
    Public Overridable Sub AggiungiTestataTabellaContratti()
    End Sub
    Public Overridable Sub CaricaTabellaContrattiAsincrona()
    End Sub
    Public Overridable Sub CaricaSottomenuLayouts()
    End Sub
    Public Overridable Sub CaricaSottomenuUnisciCon()
    End Sub
End Class
Public Class FormElencoFornitoriEreditatoGenerico
    Inherits FormMDIChildGenerico
    Public Overridable Sub AggiungiTestataTabellaFornitori()
    End Sub
    Public Overridable Sub CaricaTabellaFornitoriAsincrona()
    End Sub
    Public Overridable Sub CaricaSottomenuLayouts()
    End Sub
    Public Overridable Sub CaricaSottomenuUnisciCon()
    End Sub
End Class
''' <summary>
''' The four transfer bases have no merge sub-menu hook, only heading, load and layouts.
''' </summary>
Public Class FormElencoTrasferimentiHardwareEreditatoGenerico
    Inherits FormMDIChildGenerico
    Public Overridable Sub AggiungiTestataTabellaTrasferimentiHardware()
    End Sub
    Public Overridable Sub CaricaTabellaTrasferimentiHardwareAsincrona()
    End Sub
    ''' <summary>
    ''' This name is spelled with ù, unlike CaricaSottomenuLayouts in the other bases. An Overrides
    ''' in a derived form must use this exact spelling or it does not compile.
    ''' </summary>
    Public Overridable Sub CaricaSottomenùLayouts()
    End Sub
End Class
Public Class FormElencoTrasferimentiHardwarePerPostazioneEreditatoGenerico
    Inherits FormMDIChildGenerico
    Public Overridable Sub AggiungiTestataTabellaTrasferimentiHardwarePerPostazione()
    End Sub
    Public Overridable Sub CaricaTabellaTrasferimentiHardwarePerPostazioneAsincrona()
    End Sub
    Public Overridable Sub CaricaSottomenùLayouts()
    End Sub
End Class
Public Class FormElencoTrasferimentiPostazioneEreditatoGenerico
    Inherits FormMDIChildGenerico
    Public Overridable Sub AggiungiTestataTabellaTrasferimentiPostazione()
    End Sub
    Public Overridable Sub CaricaTabellaTrasferimentiPostazioneAsincrona()
    End Sub
    Public Overridable Sub CaricaSottomenùLayouts()
    End Sub
End Class
Public Class FormElencoTrasferimentiPostazioniPerRoomEreditatoGenerico
    Inherits FormMDIChildGenerico
    Public Overridable Sub AggiungiTestataTabellaTrasferimentiPostazioniPerRoom()
    End Sub
    Public Overridable Sub CaricaTabellaTrasferimentiPostazioniPerRoomAsincrona()
    End Sub
    ''' <summary>
    ''' Same accented name as the other transfer bases.
    ''' </summary>
    Public Overridable Sub CaricaSottomenùLayouts()
    End Sub
End Class
