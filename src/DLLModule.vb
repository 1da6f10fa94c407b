''' <summary>
''' The suite's globals, filled from the program's settings at start (Program.Main).
''' </summary>
Public Module DLLModule
    ''' <summary>Appended to every table name; "" for the current year's tables.</summary>
    Public sYearTag As String = ""
    ''' <summary>The P/O numbers ticked in POFindPORs, as a comma list.</summary>
    Public sPORNumbers As String = ""
    Public sDTDefaultFMT As String = "yyyy/MM/dd"
    Public sDtQuery As String = "yyyy/MM/dd"
    Public sdtqueryiso As String = "yyyy-MM-dd"
    Public sBranCode As String = "1"
    Public snoofbranches As Integer = 1
    Public sUserId As String = ""
    ''' <summary>Access flags: add, edit, delete, print, each "1" or "0".</summary>
    Public sAccess As String = ""
    ''' <summary>The document type the form posts (PRT or PUR).</summary>
    Public sFormpara As String = ""
    Public sMenudesc As String = ""
    ''' <summary>A document number to open at start, or "".</summary>
    Public sLinkDoc As String = ""
    Public sComponentPath As String = ""
    Public sStockCheck As Integer = 0
    ''' <summary>The trial end date (sdtqueryiso format); saves dated on or after it are refused.</summary>
    Public sSystChck As String = ""
    ''' <summary>Set by a finder when a pick was made, with the code picked in sHelpText.</summary>
    Public sHelpSele As Boolean = False
    Public sHelpText As String = ""
    Public sCompName As String = ""
    Public scompnameprint As String = ""
    Public sCompaddr As String = ""
    Public sComptelno As String = ""
    Public sCompUrl As String = ""
    Public sCompemailid As String = ""
    Public sCompgstno As String = ""
    Public sCompntnno As String = ""
End Module
