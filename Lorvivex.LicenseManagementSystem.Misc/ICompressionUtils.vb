Public Interface ICompressionUtils

    ''' <summary>
    ''' Create a zip containing the bytes passed in UnCompressedData
    ''' , the filename of the zip will be as set in the variable "FileName"
    ''' </summary>
    ''' <param name="UnCompressedData">Bytes to be compressed</param>
    Function CompressToZip(ByVal UnCompressedData As Byte()) As Byte()

    ''' <summary>
    ''' Decompress file contained in Zip in CompressedData
    ''' </summary>
    ''' <param name="CompressedData">A zip containing one file to deflate</param>
    ''' <returns>Devuelvo el stream del zip ya descomprimido</returns>
    Function DeflateFromZip(ByVal CompressedData As Byte()) As Byte()

End Interface
