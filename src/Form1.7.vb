Imports System.Drawing.Image
Imports System.Drawing.Imaging
Imports Zlib.Portable
Imports Zlib.Portable.CompressionLevel
Imports Zlib.Portable.FlushType
Imports Zlib.Portable.CompressionStrategy
Imports Zlib.Portable.CompressionMethod
Imports Zlib.Portable.ZlibConstants

Partial Public Class Form1
    Inherits System.Windows.Forms.Form
End Class
