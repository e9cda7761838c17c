' Connection describes one device by its model, address, CTLMD and word order, and packs these
' into one UInt32 or unpacks them from it. ConnectionInfo pairs a ModbusMaster with a ModbusSlave.
' It turns the master's protocol, the master's Connection and every slave Connection into a UInt32
' array in that order, and reads the array back the same way. Import starts from Initialize, so a
' short or failed import returns False with fresh objects in place, possibly partly filled. For
' UT75A, the CTLMD is folded into the model number on export and split out again on import.
Imports jp.co.welbetor.[is].PRFLCNFG.Common

   ''' <summary>
   ''' 通信システムクラス
   ''' </summary>
   ''' <remarks></remarks>
Public Class Connection
	Implements IComparable
       Implements ICloneable

       ''' <summary>
       ''' 機種種別番号
       ''' </summary>
       ''' <remarks></remarks>
       Enum Models
           None = 0
           UT55A
           UT52A
           UT35A
           UT32A
           UM33A
           UP55A
           UP52A
           UP35A
           UT75A
           ''' <summary>
           ''' Values 10 and 11 are left free because they are the packed model numbers for UT75A
           ''' with CTLMD 1 and 2 (9 plus the CTLMD).
           ''' </summary>
           UP32A = 12
           UT32D = 13
       End Enum
       Private _model As Integer
       Public Property Model As Models
           Get
               Return _model
           End Get
           Set(ByVal value As Models)
               _model = value
           End Set
       End Property

       ''' <summary>
       ''' シリアルアドレスまたはIPアドレス
       ''' </summary>
       Private _address As Byte
       Public Property Address As Byte
           Get
               Return _address
           End Get
           Set(ByVal value As Byte)
               _address = value
           End Set
       End Property

       ''' <summary>
       ''' CTLMD
       ''' </summary>
       ''' <remarks></remarks>
       Enum CTLMDs
		''' <summary>
		''' None (-1) marks a device without CTLMD. ExportToUInt32 then leaves bit 7 clear, and
		''' ImportFromUInt32 forces None for the models listed in notCasTypes.
		''' </summary>
		None = -1
		WithoutCAS = 0
		CAS
		LP2
	End Enum
	Private _ctlmd As Integer
	Public Property CTLMD As CTLMDs
		Get
			Return _ctlmd
		End Get
		Set(value As CTLMDs)
			_ctlmd = value
		End Set
	End Property

       ' 定義漏れ対応
       ''' <summary>
       ''' 未設定を示すシリアルアドレス、IPアドレスのラストバイトの値
       ''' </summary>
       ''' <remarks></remarks>
       Public Const ADDRESS_NODATA As Byte = 64

       ''' <summary>
       ''' LLBパラメータの格納順
       ''' </summary>
       ''' <remarks></remarks>
       Enum WordOrders
           HL
           LH
       End Enum
       Private _wordorder As Integer
       Public Property WordOrder As WordOrders
           Get
               Return _wordorder
           End Get
           Set(value As WordOrders)
               _wordorder = value
           End Set
       End Property

       ''' <summary>
       ''' DLLのバージョン
       ''' </summary>
       ''' <remarks></remarks>
       Private _dllVer As String

       ''' <summary>
       ''' Address starts at ADDRESS_NODATA (64). ExportToUInt32 stores this as 63, the top of the
       ''' 6-bit field, and ImportFromUInt32 turns it back into 64.
       ''' </summary>
       Public Sub Initialize()
           _model = Models.None
           _address = ADDRESS_NODATA
           _ctlmd = -1
           _wordorder = WordOrders.HL
           _dllVer = String.Empty
       End Sub

       ''' <summary>
       ''' Copies the four packed fields; _dllVer is not copied and stays empty from the new
       ''' instance's constructor.
       ''' </summary>
       Public Function Clone() As Object Implements System.ICloneable.Clone
           Dim tmp As New Connection
           tmp._model = _model
           tmp._address = _address
           tmp._ctlmd = _ctlmd
           tmp._wordorder = _wordorder
           Return tmp
       End Function

       Public Function ExportToUInt32() As UInt32
           Dim rtnVal As UInt32 = 0
           Dim model As Integer = _model
           Dim ctlmd As Integer = _ctlmd
           Call convertUT7_CTLMD_to_Model(model, ctlmd)
           ' 256 ^ (k / 8) equals 2 ^ k, so each term shifts its field by k bits: model to bits 8
           ' to 15, address minus one to bits 0 to 5, word order to bit 6 and CTLMD to bit 7, as
           ' PosEquipmentBit lists. Example: UT55A (1), address 5, HL and CAS give 256 + 4 + 0 +
           ' 128 = 388.
           rtnVal += model * 256 ^ (8 / 8)     '機種
           rtnVal += (_address - 1) * 256 ^ (0 / 8)  'IPアドレス(末尾)
           rtnVal += _wordorder * 256 ^ (6 / 8)    'LLB格納順
           ' For UT75A the local ctlmd is already 0 after conversion, so bit 7 stays clear and the
           ' CTLMD travels in the model byte; for example, UT75A with LP2 exports model 11.
           If _ctlmd = -1 Then
               rtnVal += 0
           Else
               rtnVal += ctlmd * 256 ^ (7 / 8)     'Cascade
           End If
           Return rtnVal
       End Function

       Public Function ImportFromUInt32(equipmentData As UInt32) As Boolean

           Try
               ' Each field is read with the position and width from PosEquipmentBit and
               ' UseEquipmentBit, the same layout ExportToUInt32 writes. If a step throws, False
               ' is returned, and fields read before it keep their new values.
               _model = getTargetDataByUInt32(equipmentData, PosEquipmentBit.model, UseEquipmentBit.model)

               ' Adds back the one that ExportToUInt32 subtracted, so a stored 4 becomes address
               ' 5.
               _address = getTargetDataByUInt32(equipmentData, PosEquipmentBit.address, UseEquipmentBit.address) + 1
               _wordorder = getTargetDataByUInt32(equipmentData, PosEquipmentBit.wordorder, UseEquipmentBit.wordorder)
               _ctlmd = getTargetDataByUInt32(equipmentData, PosEquipmentBit.ctlmd, UseEquipmentBit.ctlmd)

               Dim notCasTypes As Integer() = {Models.UT35A, Models.UT32A, Models.UP35A, Models.UM33A, Models.UP32A, Models.UT32D}

               ' These models carry no CTLMD, so whatever bit 7 held is replaced by -1 (None).
               If notCasTypes.Contains(_model) Then
                   _ctlmd = -1
               End If

               ' Model numbers 9 to 11 become UT75A with CTLMD 0 to 2; for example, model 10 gives
               ' UT75A with CTLMD 1.
               convertUT7_Model_to_CTLMD(_model, _ctlmd)
               Return True
           Catch ex As Exception
               Return False
           End Try
       End Function

       Public Sub New()
           Initialize()
       End Sub

       ' ------------------------------------------------
       ' IComparable成員の実装
       ' ------------------------------------------------
       ' アドレス順に比較
       Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
           ' When obj has address 64 (ADDRESS_NODATA) this instance ranks first, or equal when it has
           ' 64 too, so unset entries sort to the end. obj must be a Connection, otherwise CType throws.
           Dim Compare_Address As Byte = Address
           If CType(obj, Connection).Address = 64 Then
               If Compare_Address = 64 Then
                   Return 0
               End If
               Return -1
           End If
           ' Otherwise addresses compare as unsigned bytes in ascending order; when only this
           ' instance has 64, it ranks after every smaller address.
           Return Compare_Address.CompareTo(CType(obj, Connection).Address)
       End Function


       ''' <summary>
       ''' A negative CTLMD (None) counts as 0, so UT75A without a CTLMD exports as model 9.
       ''' </summary>
       Private Sub convertUT7_CTLMD_to_Model(ByRef Model As Integer, ByRef CTLMD As Integer)
           If Model = Connection.Models.UT75A Then
               If CTLMD < 0 Then
                   CTLMD = 0
               End If
               Model = Model + CTLMD
               CTLMD = 0
           End If
       End Sub

       Private Sub convertUT7_Model_to_CTLMD(ByRef Model As Integer, ByRef CTLMD As Integer)
           ' Only model numbers 9 to 11 are split; 12 (UP32A) and above pass through unchanged.
           If Model >= Connection.Models.UT75A And Model <= 11 Then
               CTLMD = Model - Connection.Models.UT75A
               Model = Connection.Models.UT75A
           End If
       End Sub
       ''' <summary>
       ''' 機器設定データのビット位置列挙子
       ''' </summary>
       ''' <remarks></remarks>
       Private Enum PosEquipmentBit
           model = 8
           address = 0
           wordorder = 6
           ctlmd = 7
       End Enum

       ''' <summary>
       ''' 機器設定データのビット数列挙子
       ''' </summary>
       ''' <remarks></remarks>
       Private Enum UseEquipmentBit
           ''' <summary>
           ''' Widths in bits: 8 for model, 6 for address (stored values 0 to 63, meaning addresses
           ''' 1 to 64), and 1 each for word order and CTLMD.
           ''' </summary>
           model = 8
           address = 6
           wordorder = 1
           ctlmd = 1
       End Enum

   End Class

   ''' <summary>
   ''' Modbus通信時に使用されるコネクションシステム情報
   ''' </summary>
   ''' <remarks></remarks>
   Public Class ConnectionInfo
       Implements ICloneable

       Private _modbusmaster As ModbusMaster
       Public Property ModbusMaster As ModbusMaster
           Get
               Return _modbusmaster
           End Get
           Set(ByVal value As ModbusMaster)
               _modbusmaster = value
           End Set
       End Property

       Private _modbusslave As ModbusSlave
       Public Property ModbusSlave As ModbusSlave
           Get
               Return _modbusslave
           End Get
           Set(ByVal value As ModbusSlave)
               _modbusslave = value
           End Set
       End Property

       ''' <summary>
       ''' Replaces both parts with new objects, so references obtained earlier from ModbusMaster or
       ''' ModbusSlave no longer belong to this instance.
       ''' </summary>
       Public Sub Initialize()
           _modbusmaster = New ModbusMaster
           _modbusslave = New ModbusSlave
           _modbusmaster.Initialize()
           _modbusslave.Initialize()
       End Sub

       Public Function Clone() As Object Implements System.ICloneable.Clone
           Dim tmp As New ConnectionInfo
           tmp._modbusmaster = _modbusmaster.Clone
           tmp._modbusslave = _modbusslave.Clone
           Return tmp
       End Function

       Public Function ExportToUInt32() As UInt32()

           ' VB array bounds are inclusive, so an upper bound of UBound + 2 gives the slave count
           ' plus two elements. With four slaves (UBound 3) that is six elements: protocol,
           ' master, then the four slaves.
           Dim rtnVal() As UInt32 = New UInt32(1 + UBound(_modbusslave.SlaveInfo) + 1) {}

           Dim count As Integer = 0
           rtnVal(count) = _modbusmaster.Protcols
           count += 1
           rtnVal(count) = _modbusmaster.MasterInfo.ExportToUInt32
           count += 1
           For i = 0 To UBound(_modbusslave.SlaveInfo)
               rtnVal(count) = _modbusslave.SlaveInfo(i).ExportToUInt32
               count += 1
           Next
           Return rtnVal
       End Function

       Public Function ImportFromUInt32(AllEquipmentData As UInt32()) As Boolean
           ' Runs first, so every import, even a rejected one, discards the previous master and
           ' slave objects.
           Initialize()

           '期待した値の数を受信できていない場合
           If AllEquipmentData.Length <= 2 + UBound(_modbusslave.SlaveInfo) Then
               Return False
           Else
               Try
                   Dim idx As Integer = 0
                   _modbusmaster.Protcols = AllEquipmentData(idx)
                   idx += 1
                   If _modbusmaster.MasterInfo.ImportFromUInt32(AllEquipmentData(idx)) Then
                       idx += 1
                   Else
                       Return False
                   End If
                   For i = 0 To UBound(_modbusslave.SlaveInfo)
                       If _modbusslave.SlaveInfo(i).ImportFromUInt32(AllEquipmentData(idx)) Then
                           idx += 1
                       Else
                           Return False
                       End If
                   Next
                   Return True
               Catch ex As Exception
                   Return False
               End Try
           End If
       End Function


       ''' <summary>
       ''' マスタのアドレスとスレーブのアドレス(機器情報が存在する場合)の配列を返す
       ''' </summary>
       ''' <returns></returns>
       ''' <remarks></remarks>
       Public Function GetAdrList() As List(Of Byte)

           ' The master's address is always added first, whatever its model; slaves follow in
           ' SlaveInfo order, and duplicate addresses are kept.
           Dim rtnVal As New List(Of Byte)

           ' マスタ機(自機)のアドレスを追加
           rtnVal.Add(ModbusMaster.MasterInfo.Address)

           ' スレーブのアドレスを追加
           For Each sc As Connection In ModbusSlave.SlaveInfo
               If sc.Model <> Connection.Models.None Then
                   rtnVal.Add(sc.Address)
               End If
           Next

           Return rtnVal
       End Function

       Public Sub New()
           Initialize()
       End Sub
   End Class
