''' <summary>
''' Declares an update that reports its creation date and runs against one school key.
''' </summary>
Public Interface IUpdateBD
    ReadOnly Property CreatedOn As Date
    Sub Run(pkEscola As Integer)
End Interface
