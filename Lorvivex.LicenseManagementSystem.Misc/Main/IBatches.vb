Namespace Main
Public Interface IBatches

    ''' <summary>
    ''' Obtiene el lote activo (registro)
    ''' </summary>
    Function GetActiveBatch(FromDate As Nullable(Of Date)) As LotesRecord

    ''' <summary>
    ''' Devuelve un lote por su Id o una tupla vacía si el lote no existe en la basse de datos
    ''' </summary>
    Function GetBatchByIdLote(IdLote As Integer) As LotesRecord

    ''' <summary>
    ''' Devuelve los ficheros generados por un lote
    ''' </summary>
    ''' <param name="IdLote">Id del lote del que se obtiene su mapeado</param>
    ''' <returns>Devuelve una lista de tuplas INFOLOTOSMAPEADOS_RECORD</returns>
    Function GetInfoLotesMapeadoRecordsByBatchId(IdLote As Integer) As List(Of InfoLotesMapeados_Record)

    ''' <summary>
    ''' Da de Alta en base de datos un lote
    ''' </summary>
    ''' <param name="NumeroSolicitudes">Número de solicitudes del lote</param>
    ''' <returns>Id del lote nuevo</returns>
    Function CreateNewBatch(NumeroSolicitudes As Integer, IdDistributor As Integer) As Integer
End Interface
End Namespace
