''' <summary>
''' Declares entry points into ClientData.dll for a device memory map, block by block: whole-map
''' byte transfers, per-block or per-slot Read and Write calls, and Get/Set accessors that move one
''' named or indexed value and return a Boolean for success. Overloads of one export differ only in
''' the ByRef value type, so the DLL gets a pointer to a 1-, 4- or 8-byte variable depending on the
''' overload chosen.
''' </summary>
Public Class MemoryMap

  ' E2 Memory Map
  Declare Sub ReadE2MemoryMap Lib "ClientData.dll" (ByRef pTarget As Byte)
  ''' <summary>
  ''' Passing the first byte of an array ByRef hands the DLL that buffer's address, but no size goes
  ''' with it, so the buffer must already be as large as the DLL expects.
  ''' </summary>
  Declare Sub WriteE2MemoryMap Lib "ClientData.dll" (ByRef pSource As Byte)
  ''' <summary>
  ''' The Boolean result tells whether the lookup succeeded, so test it before using Target.
  ''' </summary>
  Declare Function GetConstant Lib "ClientData.dll" (ByVal pName As String, ByRef Target As Integer) As Boolean

  ' System Pins Block
  Declare Sub ReadSystemPins Lib "ClientData.dll" ()
  ''' <summary>
  ''' Takes no arguments, so the block data it moves is held inside the DLL rather than in a caller
  ''' buffer.
  ''' </summary>
  Declare Sub WriteSystemPins Lib "ClientData.dll" ()
  Declare Function GetSystemPinsElement Lib "ClientData.dll" (ByVal pElement As String, ByRef Target As Integer) As Boolean
  Declare Function GetSystemPinsElement Lib "ClientData.dll" (ByVal pElement As String, ByRef Target As Byte) As Boolean
  ''' <summary>
  ''' A VB Long is 64-bit, so this overload passes an 8-byte variable where the others pass 4 bytes
  ''' or 1 byte.
  ''' </summary>
  Declare Function SetSystemPinsElement Lib "ClientData.dll" (ByVal pElement As String, ByRef Source As Long) As Boolean
  Declare Function SetSystemPinsElement Lib "ClientData.dll" (ByVal pElement As String, ByRef Source As Integer) As Boolean
  Declare Function SetSystemPinsElement Lib "ClientData.dll" (ByVal pElement As String, ByRef Source As Byte) As Boolean


  ' System Status Block
  Declare Sub WriteSystemStatus Lib "ClientData.dll" ()
  ''' <summary>
  ''' The status block declares only a writer and a setter, with no matching read or get.
  ''' </summary>
  Declare Function SetSystemStatusElement Lib "ClientData.dll" (ByVal pElement As String, ByRef Source As Integer) As Boolean

  ' System Settings Block
  Declare Sub ReadSystemSettings Lib "ClientData.dll" ()
  Declare Sub WriteSystemSettings Lib "ClientData.dll" ()
  Declare Function GetSystemSettingsElement Lib "ClientData.dll" (ByVal pElement As String, ByRef Target As Integer) As Boolean
  Declare Function GetSystemSettingsElement Lib "ClientData.dll" (ByVal pElement As String, ByRef Target As Byte) As Boolean
  ''' <summary>
  ''' Array elements are addressed by name plus Index, and the declaration puts no bound on Index,
  ''' so the caller must keep it in range.
  ''' </summary>
  Declare Function GetSystemSettingsArrayElement Lib "ClientData.dll" (ByVal pElement As String, ByVal Index As Integer, ByRef Target As Integer) As Boolean
  Declare Function GetSystemSettingsArrayElement Lib "ClientData.dll" (ByVal pElement As String, ByVal Index As Integer, ByRef Target As Byte) As Boolean
  Declare Function SetSystemSettingsElement Lib "ClientData.dll" (ByVal pElement As String, ByRef Source As Integer) As Boolean
  Declare Function SetSystemSettingsElement Lib "ClientData.dll" (ByVal pElement As String, ByRef Source As Byte) As Boolean
  Declare Function SetSystemSettingsArrayElement Lib "ClientData.dll" (ByVal pElement As String, ByVal Index As Integer, ByRef Source As Integer) As Boolean
  Declare Function SetSystemSettingsArrayElement Lib "ClientData.dll" (ByVal pElement As String, ByVal Index As Integer, ByRef Source As Byte) As Boolean

  ' Channels Block
  Declare Sub ReadChannel Lib "ClientData.dll" (ByVal Position As Integer)
  ''' <summary>
  ''' The channel element calls take no position, so a channel is picked only by the Position given
  ''' to ReadChannel or WriteChannel.
  ''' </summary>
  Declare Sub WriteChannel Lib "ClientData.dll" (ByVal Position As Integer)
  Declare Function GetChannelElement Lib "ClientData.dll" (ByVal pElement As String, ByRef Target As Integer) As Boolean
  Declare Function SetChannelElement Lib "ClientData.dll" (ByVal pElement As String, ByRef Source As Integer) As Boolean

  ' Scans Block
  Declare Sub ReadScanTable Lib "ClientData.dll" ()
  Declare Sub WriteScanTable Lib "ClientData.dll" ()
  Declare Function GetScanTableElement Lib "ClientData.dll" (ByVal Index As Integer, ByRef Target As Integer) As Boolean
  Declare Function SetScanTableElement Lib "ClientData.dll" (ByVal Index As Integer, ByRef Source As Integer) As Boolean

  ' Presets Block
  Declare Sub ReadPresetNumber Lib "ClientData.dll" (ByVal Slot As Integer)
  Declare Sub WritePresetNumber Lib "ClientData.dll" (ByVal Slot As Integer)
  ''' <summary>
  ''' The preset accessors take neither a name nor a slot, and the value is a single byte; the slot
  ''' is passed only to ReadPresetNumber and WritePresetNumber.
  ''' </summary>
  Declare Function GetPresetNumber Lib "ClientData.dll" (ByRef Target As Byte) As Boolean
  Declare Function SetPresetNumber Lib "ClientData.dll" (ByRef Source As Byte) As Boolean

  ' Access Block
  Declare Sub ReadAccessMemoryMap Lib "ClientData.dll" (ByRef pTarget As Byte)
  Declare Sub WriteAccessMemoryMap Lib "ClientData.dll" (ByRef pSource As Byte)
  Declare Sub ReadAccess Lib "ClientData.dll" (ByVal Slot As Integer)
  Declare Sub WriteAccess Lib "ClientData.dll" (ByVal Slot As Integer)
  Declare Function GetAccessElement Lib "ClientData.dll" (ByVal pElement As String, ByRef Target As Integer) As Boolean
  Declare Function SetAccessElement Lib "ClientData.dll" (ByVal pElement As String, ByRef Source As Integer) As Boolean

  ' Secure Key Block
  Declare Sub ReadSecureKeyMemoryMap Lib "ClientData.dll" (ByRef pTarget As Byte)
  Declare Sub WriteSecureKeyMemoryMap Lib "ClientData.dll" (ByRef pSource As Byte)
  Declare Sub ReadSecureKey Lib "ClientData.dll" (ByVal Slot As Integer)
  Declare Sub WriteSecureKey Lib "ClientData.dll" (ByVal Slot As Integer)
  Declare Function GetSecureKeyElement Lib "ClientData.dll" (ByVal pElement As String, ByRef Target As Integer) As Boolean
  Declare Function SetSecureKeyElement Lib "ClientData.dll" (ByVal pElement As String, ByRef Source As Integer) As Boolean

  ' Billing Block
  Declare Sub WriteBillingMemoryMap Lib "ClientData.dll" (ByRef pSource As Byte, ByVal Size As Integer)
  ''' <summary>
  ''' Billing entries are read one slot at a time, and no single-entry write is declared; the
  ''' whole-map write above is the only map write that also passes a Size.
  ''' </summary>
  Declare Sub ReadBillingEntry Lib "ClientData.dll" (ByVal Slot As Integer)
  Declare Function GetBillingEntryElement Lib "ClientData.dll" (ByVal pElement As String, ByRef Target As Integer) As Boolean
  Declare Function GetBillingEntryElement Lib "ClientData.dll" (ByVal pElement As String, ByRef Target As Byte) As Boolean
  Declare Function GetBillingEntryTimeElement Lib "ClientData.dll" (ByVal pElement As String, ByRef Target As Integer) As Boolean

  ''' <summary>
  ''' Country tone data is addressed by Index alone, with no Read call declared for it.
  ''' </summary>
  Declare Function GetCountryToneLabelLength Lib "ClientData.dll" (ByVal Index As Integer, ByRef Target As Integer) As Boolean
  Declare Function GetCountryToneElement Lib "ClientData.dll" (ByVal Index As Integer, ByVal pElement As String, ByRef Target As Integer) As Boolean
  Declare Function GetCountryToneElement Lib "ClientData.dll" (ByVal Index As Integer, ByVal pElement As String, ByRef Target As Byte) As Boolean

End Class
