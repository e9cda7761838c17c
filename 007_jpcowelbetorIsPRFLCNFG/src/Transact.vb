''' <summary>
''' Commands and steps of the open-network board transactions that CommunicationDialog sends.
''' </summary>
Public Module Transact
    Public Enum OpenNetworkBoard
        None = 0
        STARTNETWORK
        STARTMODBUS
        INITPROFILE
        RELOAD
        GETINF1
        GETINF2
        MODBUS
        CHECKSUM
        WRITE
        CHIPERASE
        READPROFILE
        GETSIZE
    End Enum

    Public Enum OpenNetworkBoardSeq
        None = 0
        DataSet
        AllSet
        Trigger
        Read
    End Enum

    ''' <summary>Who asked for a communication: the reply is routed back by this id.</summary>
    Public Enum Source_ID
        Commn_Dia = 0
    End Enum

    ''' <summary>Model information of the connected controller (series, grade, size, type: one hex digit each).</summary>
    Public Structure INF
        Public Series As String
        Public Grade As String
        Public Size As String
        Public Type As String
    End Structure

    Public Enum compare_result
        Abort = 0
        CompareComplete
        CompareFailure
    End Enum
End Module
