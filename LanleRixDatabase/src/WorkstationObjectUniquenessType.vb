''' <summary>
''' How a workstation is told apart from the others (StringaUniquenessPostazione). No member is 0.
''' </summary>
Friend Enum WorkstationObjectUniquenessType As Int16
    DOMAIN_AND_USER = 1 'DOMINIO E UTENTE
    DESCRIPTION = 2 'DESCRIZIONE
    REGISTRATION_NUMBER = 3 'NUMERO REGISTRAZIONE
End Enum
