Public Module Enums
    Public Enum Sex
        Unknown = 0
        Male = 1
        Female = 2
    End Enum

    ''' <summary>
    ''' Type of transaction performed.
    ''' </summary>
    Public Enum ProductType
        Retail = 1
        ProfessionSupply = 2
    End Enum

    ''' <summary>
    ''' State of the object in respect to the datastore.
    ''' </summary>
    Public Enum ObjectState
        ''' <summary>
        ''' Property setters move Unchange to Change only. Add and Delete are kept when an
        ''' object is edited.
        ''' </summary>
        Unchange = -1
        Add = 0
        Change = 1
        Delete = 2
    End Enum
End Module
