''' <summary>
''' Which parts of an optical job sheet are printed: the previous and present records, the job
''' information and each of the six pictures.
''' </summary>
Public Structure jobSheetPrintConfig
    Public info_prev As Boolean
    Public info As Boolean
    Public info_pres As Boolean
    Public pic1 As Boolean
    Public pic2 As Boolean
    Public pic3 As Boolean
    Public pic4 As Boolean
    Public pic5 As Boolean
    Public pic6 As Boolean
End Structure
