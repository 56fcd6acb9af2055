''' <summary>
''' Members take implicit values from 0 in declaration order, so reordering renumbers them.
''' </summary>
Friend Enum ColonneBilancio
    ID
    CodiceRiga
    Descrizione
    CodiceSup
    Tipo
    TipoRiga
    ImportoCorrente
    ImportoPrecedente
    Dettaglio
    imgDettaglio
End Enum
