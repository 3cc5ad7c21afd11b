''' <summary>
''' Shared setting choosing the SQL or OleDb provider; when unset, it defaults to SQL.
''' </summary>
Public Module Nucleo
    Public TypeProvaiderBD As enumTypeProvaiderBD

    Public Enum enumTypeProvaiderBD As Byte
        SQL = 0
        OleDb = 1
    End Enum
End Module
