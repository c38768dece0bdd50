''' <summary>
''' The program's shared enumerations and globals.
''' </summary>
Public Module modPublic
    ''' <summary>
    ''' Exchange segments, numbered as the feed, the trade files and BodPaths.txt hold them.
    ''' </summary>
    Public Enum eSegment
        eNCM = 1
        eNFO = 2
        eNCD = 3
        eBCM = 4
        eBFO = 5
        eBCD = 6
        eBSE_FUT = 7
    End Enum
    Public Enum ePosTable
        ePrev = 1
        eToday = 2
        eNet = 3
    End Enum
    ''' <summary>
    ''' The daily greeks follow the live price, so eDaily shares eLTP's value.
    ''' </summary>
    Public Enum ePrice
        eClose = 0
        eLTP = 1
        eDaily = 1
    End Enum
    Public Enum eGreekNum
        eLive = 0
        eTheo = 1
    End Enum
    Public Enum eLiveFileSource
        eNOTIS = 0
        eNotisTechExcel = 1
        eGETSADMIN = 2
        eINHOUSE_JM = 3
    End Enum
    Public Enum eBODtype
        eContract = 1
        eBhavCopy = 2
        eBhavCopyOpt = 3
        eSecList = 4
        eBackOffice = 5
        eSpan = 6
        eAel = 7
    End Enum
    Public Enum eLogCategory
        eLogCategoryFeed = 1
        eLogCategoryTradeFile = 2
        eLogCategoryDeltaViewRefresh = 3
    End Enum

    ''' <summary>
    ''' The customer id "n-..."; its number picks file layouts and reader modes. Empty means the
    ''' default layouts.
    ''' </summary>
    Public NorteNixUserIDMac As String = ""
End Module
