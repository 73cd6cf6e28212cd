Imports System.Drawing.Image
Imports System.Drawing.Imaging
Imports Zlib.Portable
Imports Zlib.Portable.CompressionLevel
Imports Zlib.Portable.FlushType
Imports Zlib.Portable.CompressionStrategy
Imports Zlib.Portable.CompressionMethod
Imports Zlib.Portable.ZlibConstants

''' <summary>
''' Addr and Size are signed 32-bit and start at 0 on a new instance.
''' </summary>
Public Class PointerAndSize
    Public Addr As Integer
    Public Size As Integer
End Class
