''' <summary>
''' The main window's side of the communication: CommunicationDialog calls these through its Host.
''' The nested types have the same names and shapes as the plug-in host's (IL5A_Host).
''' </summary>
Public Interface IMDIParent
    Inherits System.Xml.Serialization.IXmlSerializable

    ''' <summary>
    ''' Each entry whose key is found in the register list gets its name, mark and size from there.
    ''' The array is edited in place, and passing no list uses the full master register list.
    ''' </summary>
    Sub Set_TS_PARAMETER_TABLEs(ByRef _Parameter() As TS_PARAMETER_TABLE, ByVal DLLVersion As String, ByVal IsNoLimit As Boolean, Optional ByVal dRegList As List(Of RegisterManager.DRegisterInfo) = Nothing)
    ''' <summary>
    ''' Decodes byteData in order into the nData, fData or Data of each entry. Each register takes
    ''' two bytes, and a float takes two entries.
    ''' </summary>
    Sub ExchangeRecvData(ByRef CommList() As CommList, ByVal byteData() As Byte)
    ''' <summary>
    ''' Builds the request from _CommMode(Index) of CommExecType. Register numbers must already be
    ''' set, so SetCommunicationAddress has to run first.
    ''' </summary>
    Function GetCommunicationRequestCommand(ByVal CommExecType As CommExecType, ByVal SourceID As CommSourceIDType) As uCommRequest
    ''' <summary>
    ''' Expands each key into one entry per register, sets register numbers and IsFloat, and for
    ''' writes splits text into register values.
    ''' </summary>
    Sub SetCommunicationAddress(ByRef CommExecType As CommExecType, Optional ByVal IsCommunicationDialog As Boolean = False, Optional ByVal dRegList As List(Of RegisterManager.DRegisterInfo) = Nothing)

    ''' <summary>Requests; the values of SGET_RANDOM, SSET_RANDOM and MODBUS_65 are the function codes sent.</summary>
    Enum CommFuncCode
        NONE = 0
        SGET_RANDOM = &H66
        SSET_RANDOM = &H67
        MODELINFO_SYS1 = &H100
        ''' <summary>
        ''' MODELINFO_INF and MODELINFO_INFF take &amp;H101 and &amp;H102. COMSTOP below is
        ''' &amp;H201.
        ''' </summary>
        MODELINFO_INF
        MODELINFO_INFF
        MODBUS_65 = &H41
        COMREMOVE = &H200
        COMSTOP
    End Enum

    ''' <summary>Slots of CommunicationDialog's request table.</summary>
    Enum CommunicationTypes
        ''' <summary>
        ''' The value is copied into SourceId_Kbn, so a reply can be matched to the step that asked
        ''' for it.
        ''' </summary>
        CommunicationDialog_CommCycle = 0
        CommunicationDialog_WindowOpen = 1
        CommunicationDialog_ConnectButton = 2
        CommunicationDialog_ExecButton = 3
        CommunicationDialog_AfterGetModel = 4
    End Enum

    Enum CommSourceIDType
        ''' <summary>
        ''' GetCommunicationRequestCommand copies this value into SourceId of the request.
        ''' </summary>
        CommnunicationDialog = 0
    End Enum

    Enum RSSEQ_ERR
        ERR_NOTHING = 0
        SKIPREQUEST
        STOP_REQUEST
        UNDIFINED_ERR
    End Enum

    ''' <summary>Keys of the model information request (function code 0x41).</summary>
    Enum MODBUS65_KEY
        MODELINFO_SYS1 = 0
        MODELINFO_INF = 1
        MODELINFO_INFF = 2
    End Enum

    Enum TE_PARA_TYPE
        ''' <summary>
        ''' The U8, U16 and U32 types are received as unsigned 16-bit words. type_STRING is rebuilt
        ''' from the words of its key.
        ''' </summary>
        type_U8 = 0
        type_S8
        type_U16
        type_S16
        type_U32
        type_S32
        type_F32
        type_STRING
    End Enum

    Enum ParameterType
        NORMAL = 0
        ''' <summary>
        ''' Only SEL and SEL_NODIM report a SelectionItemCount. The other types report 0.
        ''' </summary>
        SEL
        SEL_NODIM
        iR_CODE2
        ETC
    End Enum

    Structure SelectionItem
        Public DispItem As String
        Public Item As String
        ''' <summary>
        ''' Values count up from the register's Low_Selection, one per choice.
        ''' </summary>
        Public Value As Integer
    End Structure

    Structure TS_PARAMETER_TABLE
        Public KeyName As String
        Public Name As String
        Public Mark As String
        Public Unit As String
        Public DCUName As String
        Public Data As String
        Public upper As Double
        Public lower As Double
        Public DataSize As Integer
        Public ParaType As ParameterType
        Public Enabled As Boolean
        Public SelectionItems() As SelectionItem
        Public SelectionItemCount As Integer

        ''' <summary>
        ''' Resets every field. Enabled becomes True and SelectionItems becomes Nothing.
        ''' </summary>
        Public Sub Initialize()
            KeyName = String.Empty
            Name = String.Empty
            Mark = String.Empty
            Unit = String.Empty
            DCUName = String.Empty
            Data = String.Empty
            upper = 0
            lower = 0
            DataSize = 0
            ParaType = ParameterType.NORMAL
            Enabled = True
            SelectionItems = Nothing
            SelectionItemCount = 0
        End Sub
    End Structure

    ''' <summary>One register of a request: key, register number and the value read or to write.</summary>
    Structure CommList
        Public KeyName As String
        ''' <summary>
        ''' After SetCommunicationAddress this holds a register address, not a count.
        ''' </summary>
        Public DRegNum As Integer
        ''' <summary>
        ''' Set to -1 when the key has no register.
        ''' </summary>
        Public PNo As Integer
        Public DataType As TE_PARA_TYPE
        ''' <summary>
        ''' A float spans two consecutive entries: the first decodes four bytes and the second
        ''' copies that value.
        ''' </summary>
        Public IsFloat As Boolean
        Public nData As Integer
        Public fData As Single
        Public Data As String
    End Structure

    Structure CommMode
        Public CommFuncCode As CommFuncCode
        Public Text As String
        ''' <summary>
        ''' The list grows in place when keys are expanded into registers.
        ''' </summary>
        Public AdrList() As CommList
        Public MMData() As Byte
        Public RetryMax As Integer
        ''' <summary>
        ''' 0 means the environment setting's timeout is used.
        ''' </summary>
        Public TimeoutMilliSecond As Integer
        Public OpenNetworkBoardCommand As OpenNetworkBoard
        Public OpenNetworkboardSeq As OpenNetworkBoardSeq
    End Structure

    Structure CommExecType
        Public Type As CommunicationTypes
        ''' <summary>
        ''' Selects which entry of _CommMode a request is built from.
        ''' </summary>
        Public Index As Integer
        Public _CommMode() As CommMode
    End Structure

    Structure uDRReadType
        Public lDataCnt As Integer
        Public lDRNo() As Integer
        Public RetryMax As Integer
    End Structure

    Structure uDRWriteType
        Public lDataCnt As Integer
        Public lDRNo() As Integer
        Public byteDRData() As Byte
        Public RetryMax As Integer
    End Structure

    Structure uCommRequest
        Public SourceId As Integer
        ''' <summary>
        ''' Holds the CommunicationTypes slot of the request.
        ''' </summary>
        Public SourceId_Kbn As Integer
        Public Address As String
        Public FuncCode As CommFuncCode
        Public TimeOutVal As Integer
        Public priority As Integer
        Public removeRequest As Boolean
        Public OpenNetworkBoardCommand As OpenNetworkBoard
        Public OpenNetworkBoardSeq As OpenNetworkBoardSeq
        Public uDRRead As uDRReadType
        Public uDRWrite As uDRWriteType
    End Structure

    Structure uCommReceive
        Public SourceId As Integer
        Public SourceId_Kbn As Integer
        Public FuncCode As CommFuncCode
        Public Errcd As RSSEQ_ERR
        Public sErrMsg As String
        Public ReceivedTime As DateTime
        Public lDataCnt As Integer
        Public DRRecvData() As Integer
        Public byteRecvData() As Byte
        Public MMRecvData() As Byte
    End Structure

    Class L5A_DataSystem
        Structure SYSCODE
            Public SYS_MODEL As Integer
            Public SYS_TYPE1 As Integer
            Public SYS_TYPE3 As Integer
            Public SYS_RSP As Integer
        End Structure

        Public SYSCODE_STD As SYSCODE
        Public SYSCODE_DTL As Integer
        Public SYS_MSTYPE As Integer

        Enum SYS_MODELS
            ''' <summary>
            ''' The values follow in order, from 0 for UT55A to 11 for UT32D.
            ''' </summary>
            UT55A = 0
            UT52A
            UT35A
            UT32A
            UM33A
            UM35A
            UP55A
            UP52A
            UP35A
            UP32A
            UT75A
            UT32D
        End Enum
    End Class
End Interface
