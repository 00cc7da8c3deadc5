' Compresses and decompresses byte arrays entirely in memory for ICompressionUtils; despite the
' Zip names, the format is a GZip stream, not a zip archive.
Imports System.IO
Imports System.IO.Compression

Namespace Main
Public Class CompressionUtils
    Implements ICompressionUtils

    Public Function CompressToZip(UnCompressedData As Byte()) As Byte() Implements ICompressionUtils.CompressToZip
        Dim CompressedData As Byte()

        Using msOriginal As MemoryStream = New MemoryStream
            ' leaveOpen True keeps msOriginal usable after the GZipStream closes, and closing it
            ' first flushes the final compressed block, so ToArray must come after End Using.
            Using gzs As New GZipStream(msOriginal, CompressionMode.Compress, True)
                gzs.Write(UnCompressedData, 0, UnCompressedData.Length)
            End Using
            CompressedData = msOriginal.ToArray()
        End Using

        Return CompressedData
    End Function

    Public Function DeflateFromZip(CompressedData As Byte()) As Byte() Implements ICompressionUtils.DeflateFromZip
        Dim DeflatedToBytes As Byte()

        Using gzs As New GZipStream(New MemoryStream(CompressedData), CompressionMode.Decompress)
            ' An upper bound of 4096 allocates 4097 bytes, though each read fills at most 4096.
            Dim buffer As Byte() = New Byte(4096) {}
            Using msOri As MemoryStream = New MemoryStream
                Dim read As Integer = 0
                Do
                    ' Read returns 0 only at end of stream, which ends the loop; each nonzero
                    ' chunk is appended in order.
                    read = gzs.Read(buffer, 0, 4096)
                    If read > 0 Then
                        msOri.Write(buffer, 0, read)
                    End If
                Loop While read <> 0
                DeflatedToBytes = msOri.ToArray()
            End Using
        End Using

        Return DeflatedToBytes
    End Function
End Class
End Namespace
