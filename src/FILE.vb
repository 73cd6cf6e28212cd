''' <summary>
''' Plain data holders with public fields and no methods: ScriptFile keeps a script's pointers,
''' tables and raw and parsed text, while the small classes pair codes with values.
''' </summary>
Public Class ScriptFile
    Public filename As String
    ''' <summary>
    ''' Like every List field here, this starts as Nothing because no constructor creates it, so
    ''' callers must assign a list before adding to it.
    ''' </summary>
    Public textPointers As List(Of Integer)
    Public CharsArr As List(Of Byte)
    Public CharsCount As Integer

    Public hz1 As Integer
    Public CharsPointer As Integer
    Public refstable As List(Of Integer) 'Int32

    Public RefsTablePointer As Integer  'Int32
    Public ScriptTablePointer As Integer
    Public ScriptsTable As List(Of Integer)
    Public StartTextPointer As Integer 'Int32
    Public Text As List(Of Byte)     'Byte
    Public ParsedText As List(Of String)

End Class

Public Class CodeObject
    Public code As Integer
    Public value As String
End Class

Public Class TableElement
    Public Addr As Integer
    Public Code As Integer
    Public Value As Integer
End Class

Public Class NameElement
    Public Codes As String
    Public Dehash As String
End Class
