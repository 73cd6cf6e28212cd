' Plain data holders for a 3D object, which keeps raw byte chunks with integer addresses and a
' list of polygons built from integer vertices and decimal texture coordinates.
Imports System.Drawing

Public Class Obj3d
    Public id As Integer
    Public commandNum As Integer

    Public chunks = New List(Of Byte())
    Public chunksAddr = New List(Of Integer)

    Public Polys = New List(Of Poly)
End Class

Public Class Poly
    Public coords = New List(Of Coord)
    ''' <summary>
    ''' As a Byte, this count ranges from 0 to 255.
    ''' </summary>
    Public vertNum As Byte
    Public Shading As Color
    Public command As Byte
    Public textureVertexs = New List(Of TexCoord)
End Class

Public Class Coord
    Public X, Y, Z As Integer
End Class

Public Class TexCoord
    Public X, Y As Decimal
End Class
