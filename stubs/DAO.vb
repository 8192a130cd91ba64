' Stand-in for DAO, the Access/Jet database engine's API (placeholder: names only, filled by the DAO stand-in work).
Namespace DAO
    Public Class DBEngine
    End Class
    Public Class Workspace
    End Class
    Public Class Database
    End Class
    Public Class Recordset
    End Class
    Public Class QueryDef
    End Class
    Public Class TableDef
    End Class
    Public Class Field
    End Class
    Public Enum DataTypeEnum
        dbLong = 4
    End Enum
End Namespace
