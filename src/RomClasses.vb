''' <summary>
''' Maps fixed-size little-endian binary records to objects and back: an 84-byte image header, a
''' 4096-byte partition header block, 32-byte module entries, 28-byte file entries and 16-byte copy
''' entries. Each class has a shared Read that pulls its fields from an IO.BinaryReader in a fixed
''' order, and a Write that emits the same fields in the same order, so a read followed by a write
''' reproduces the record byte for byte. The header and partition header Read overloads seek to a
''' given offset first, while the entry Read methods consume from the current stream position, so
''' repeated calls step through a contiguous table. Names, sequence numbers, physical offsets and
''' change flags live only in memory, are never serialized and are filled in by callers, for example
''' from ReadName. File-path overloads of Read and Write wrap the stream versions and rethrow any
''' failure as a plain System.Exception carrying only the original message.
''' </summary>
Friend Class RomHeaderClass

#Region "   Type definition"
	''' <summary>
	''' Byte offsets follow from the Read order: dllFirst 0, dllLast 4, physFirst 8, physLast 12,
	''' modules 16, RAMStart 20, RAMFree 24, RAMEnd 28, CopyEntries 32, CopyOffset 36, ProfileLength
	''' 40, ProfileOffset 44, files 48, KernelFlags 52, FSRamPercent 56, DrivglobStart 60,
	''' DrivglobLength 64, CPUType 68, MiscFlags 70, pExtensions 72, TrackingStart 76,
	''' TrackingLength 80.
	''' </summary>
	Private _dllFirst As UInt32
	Private _dllLast As UInt32
	Private _physFirst As UInt32
	Private _physLast As UInt32
	Private _modules As UInt32
	Private _RAMStart As UInt32
	Private _RAMFree As UInt32
	Private _RAMEnd As UInt32
	Private _CopyEntries As UInt32
	Private _CopyOffset As UInt32
	Private _ProfileLength As UInt32
	Private _ProfileOffset As UInt32
	Private _files As UInt32
	Private _KernelFlags As UInt32
	Private _FSRamPercent As UInt32
	Private _DrivglobStart As UInt32
	Private _DrivglobLength As UInt32
	''' <summary>
	''' These are the only 16-bit fields and together fill the four bytes at offset 68; widening
	''' either one shifts every later field and no longer matches Size.
	''' </summary>
	Private _CPUType As UInt16
	Private _MiscFlags As UInt16
	Private _pExtensions As UInt32
	Private _TrackingStart As UInt32
	Private _TrackingLength As UInt32
#End Region

	'properties
	Public Property dllFirst() As UInt32
		Get
			Return Me._dllFirst
		End Get
		Set(ByVal value As UInt32)
			Me._dllFirst = value
		End Set
	End Property
	Public Property dllLast() As UInt32
		Get
			Return Me._dllLast
		End Get
		Set(ByVal value As UInt32)
			Me._dllLast = value
		End Set
	End Property
	Public Property physFirst() As UInt32
		Get
			Return Me._physFirst
		End Get
		Set(ByVal value As UInt32)
			Me._physFirst = value
		End Set
	End Property
	Public Property physLast() As UInt32
		Get
			Return Me._physLast
		End Get
		Set(ByVal value As UInt32)
			Me._physLast = value
		End Set
	End Property
	Public Property modules() As UInt32
		Get
			Return Me._modules
		End Get
		Set(ByVal value As UInt32)
			Me._modules = value
		End Set
	End Property
	Public Property RAMStart() As UInt32
		Get
			Return Me._RAMStart
		End Get
		Set(ByVal value As UInt32)
			Me._RAMStart = value
		End Set
	End Property
	Public Property RAMFree() As UInt32
		Get
			Return Me._RAMFree
		End Get
		Set(ByVal value As UInt32)
			Me._RAMFree = value
		End Set
	End Property
	Public Property RAMEnd() As UInt32
		Get
			Return Me._RAMEnd
		End Get
		Set(ByVal value As UInt32)
			Me._RAMEnd = value
		End Set
	End Property
	Public Property CopyEntries() As UInt32
		Get
			Return Me._CopyEntries
		End Get
		Set(ByVal value As UInt32)
			Me._CopyEntries = value
		End Set
	End Property
	Public Property CopyOffset() As UInt32
		Get
			Return Me._CopyOffset
		End Get
		Set(ByVal value As UInt32)
			Me._CopyOffset = value
		End Set
	End Property
	Public Property ProfileLength() As UInt32
		Get
			Return Me._ProfileLength
		End Get
		Set(ByVal value As UInt32)
			Me._ProfileLength = value
		End Set
	End Property
	Public Property ProfileOffset() As UInt32
		Get
			Return Me._ProfileOffset
		End Get
		Set(ByVal value As UInt32)
			Me._ProfileOffset = value
		End Set
	End Property
	Public Property files() As UInt32
		Get
			Return Me._files
		End Get
		Set(ByVal value As UInt32)
			Me._files = value
		End Set
	End Property
	Public Property KernelFlags() As UInt32
		Get
			Return Me._KernelFlags
		End Get
		Set(ByVal value As UInt32)
			Me._KernelFlags = value
		End Set
	End Property
	Public Property FSRamPercent() As UInt32
		Get
			Return Me._FSRamPercent
		End Get
		Set(ByVal value As UInt32)
			Me._FSRamPercent = value
		End Set
	End Property
	Public Property DrivglobStart() As UInt32
		Get
			Return Me._DrivglobStart
		End Get
		Set(ByVal value As UInt32)
			Me._DrivglobStart = value
		End Set
	End Property
	Public Property DrivglobLength() As UInt32
		Get
			Return Me._DrivglobLength
		End Get
		Set(ByVal value As UInt32)
			Me._DrivglobLength = value
		End Set
	End Property
	Public Property CPUType() As UInt16
		Get
			Return Me._CPUType
		End Get
		Set(ByVal value As UInt16)
			Me._CPUType = value
		End Set
	End Property
	Public Property MiscFlags() As UInt16
		Get
			Return Me._MiscFlags
		End Get
		Set(ByVal value As UInt16)
			Me._MiscFlags = value
		End Set
	End Property
	Public Property pExtensions() As UInt32
		Get
			Return Me._pExtensions
		End Get
		Set(ByVal value As UInt32)
			Me._pExtensions = value
		End Set
	End Property
	Public Property TrackingStart() As UInt32
		Get
			Return Me._TrackingStart
		End Get
		Set(ByVal value As UInt32)
			Me._TrackingStart = value
		End Set
	End Property
	Public Property TrackingLength() As UInt32
		Get
			Return Me._TrackingLength
		End Get
		Set(ByVal value As UInt32)
			Me._TrackingLength = value
		End Set
	End Property

	''' <summary>
	''' Must equal the bytes consumed by Read and emitted by Write: 17 UInt32 fields (68 bytes) plus
	''' two UInt16 fields (4) plus three UInt32 fields (12) gives 84.
	''' </summary>
	Public ReadOnly Property Size() As UInt32
		Get
			Return 84
		End Get
	End Property

	'shared methods
	Friend Shared Function Read(ByVal fileName As String) As RomHeaderClass
		' Opens the file, decodes the header from byte 0 and closes reader and stream before
		' returning; on failure the stream is closed if it was opened, and the error is rethrown
		' as a plain System.Exception, so callers cannot catch by the original exception type.
		Dim binReader As IO.BinaryReader
		Dim binFile As IO.FileStream = Nothing
		Dim rhc As New RomHeaderClass
		Try
			binFile = IO.File.OpenRead(fileName)
			binReader = New IO.BinaryReader(binFile)
			rhc = Read(binReader, 0)
			binReader.Close()
			binFile.Close()
			binReader = Nothing
			binFile = Nothing

			Return rhc
		Catch ex As Exception
			rhc = Nothing
			binReader = Nothing
			If binFile IsNot Nothing Then binFile.Close()
			binFile = Nothing
			Throw New System.Exception(ex.Message)
		End Try
	End Function
	Friend Shared Function Read(ByVal binReader As IO.BinaryReader, ByVal stOffset As Long) As RomHeaderClass
		Dim rhc As New RomHeaderClass
		' Seeking first lets the header sit anywhere in a larger image; afterwards the stream
		' rests at stOffset + 84, and a stream shorter than that makes one of the reads throw
		' EndOfStreamException.
		binReader.BaseStream.Position = stOffset

		' BinaryReader decodes little-endian, and this read sequence must stay identical to the
		' write sequence in Write(binWriter).
		rhc._dllFirst = binReader.ReadUInt32()
		rhc._dllLast = binReader.ReadUInt32()
		rhc._physFirst = binReader.ReadUInt32()
		rhc._physLast = binReader.ReadUInt32()
		rhc._modules = binReader.ReadUInt32()
		rhc._RAMStart = binReader.ReadUInt32()
		rhc._RAMFree = binReader.ReadUInt32()
		rhc._RAMEnd = binReader.ReadUInt32()
		rhc._CopyEntries = binReader.ReadUInt32()
		rhc._CopyOffset = binReader.ReadUInt32()
		rhc._ProfileLength = binReader.ReadUInt32()
		rhc._ProfileOffset = binReader.ReadUInt32()
		rhc._files = binReader.ReadUInt32()
		rhc._KernelFlags = binReader.ReadUInt32()
		rhc._FSRamPercent = binReader.ReadUInt32()
		rhc._DrivglobStart = binReader.ReadUInt32()
		rhc._DrivglobLength = binReader.ReadUInt32()
		rhc._CPUType = binReader.ReadUInt16()
		rhc._MiscFlags = binReader.ReadUInt16()
		rhc._pExtensions = binReader.ReadUInt32()
		rhc._TrackingStart = binReader.ReadUInt32()
		rhc._TrackingLength = binReader.ReadUInt32()

		Return rhc
	End Function

	'methods
	Friend Function isPhysical(ByVal addr As UInt32) As Boolean
		' Half-open range: physFirst counts as inside and physLast does not, so with
		' physFirst=&H80000000 and physLast=&H80100000 the address &H80100000 returns False.
		If Me._physFirst <= addr And addr < Me._physLast Then
			Return True
		Else
			Return False
		End If
	End Function
	Friend Function isDll(ByVal addr As UInt32) As Boolean
		' The lower bound clears the low 16 bits of dllFirst, rounding it down to a 64 KB
		' boundary: dllFirst=&H01F2C000 gives a bound of &H01F20000, so &H01F21000 counts as
		' inside although it is below dllFirst. dllLast stays exclusive.
		If (Me._dllFirst And &HFFFF0000) <= addr And addr < Me._dllLast Then
			Return True
		Else
			Return False
		End If
	End Function
	Friend Function isRam(ByVal addr As UInt32) As Boolean
		' Same half-open test as isPhysical, against RAMStart and RAMEnd; RAMFree plays no part.
		If Me._RAMStart <= addr And addr < Me._RAMEnd Then
			Return True
		Else
			Return False
		End If

	End Function
	Public Overrides Function ToString() As String
		' Shows only a subset of fields; RAMFree, CopyOffset and the Profile, Drivglob, Tracking
		' and flag fields are left out. Addresses print as eight hex digits, counts in decimal.
		Dim sText As String = "rom_00 header: dlls={0:X8}-{1:X8} phys={2:X8}-{3:X8}, {4} modules, {5} files, {6} copyentries ext={7:X8}  ram={8:X8}-{9:X8} cputype={10:X8}"
		Return String.Format(sText, Me._dllFirst, Me._dllLast,
							 Me._physFirst, Me._physLast, Me._modules, Me._files, Me._CopyEntries, Me.pExtensions,
							 Me._RAMStart, Me._RAMEnd, Me._CPUType)
	End Function
	Friend Sub Write(ByVal fileName As String)
		Dim binWriter As IO.BinaryWriter
		Dim binFile As IO.FileStream
		Try
			' Attributes are reset to Normal before deleting, so a read-only file can still be
			' replaced; FileMode.Create then makes it afresh.
			If IO.File.Exists(fileName) Then
				IO.File.SetAttributes(fileName, IO.FileAttributes.Normal)
				IO.File.Delete(fileName)
			End If

			binFile = IO.File.Open(fileName, IO.FileMode.Create, IO.FileAccess.ReadWrite)
			binWriter = New IO.BinaryWriter(binFile)
			' Writes the header at the start of the new file, giving a standalone 84-byte file
			' that Read(fileName) can load back.
			Write(binWriter)
			binWriter.Flush()
			binWriter.Close()
			binFile.Close()
			binWriter = Nothing
			binFile = Nothing
		Catch ex As Exception
			binWriter = Nothing
			binFile = Nothing
			Throw New System.Exception(ex.Message)
		End Try
	End Sub
	Friend Sub Write(ByRef binWriter As IO.BinaryWriter)
		' Order and widths must mirror Read(binReader, stOffset) exactly; no seek happens here, so
		' the header lands at the writer's current position.
		binWriter.Write(Me._dllFirst)
		binWriter.Write(Me._dllLast)
		binWriter.Write(Me._physFirst)
		binWriter.Write(Me._physLast)
		binWriter.Write(Me._modules)
		binWriter.Write(Me._RAMStart)
		binWriter.Write(Me._RAMFree)
		binWriter.Write(Me._RAMEnd)
		binWriter.Write(Me._CopyEntries)
		binWriter.Write(Me._CopyOffset)
		binWriter.Write(Me._ProfileLength)
		binWriter.Write(Me._ProfileOffset)
		binWriter.Write(Me._files)
		binWriter.Write(Me._KernelFlags)
		binWriter.Write(Me._FSRamPercent)
		binWriter.Write(Me._DrivglobStart)
		binWriter.Write(Me._DrivglobLength)
		binWriter.Write(Me._CPUType)
		binWriter.Write(Me._MiscFlags)
		binWriter.Write(Me._pExtensions)
		binWriter.Write(Me._TrackingStart)
		binWriter.Write(Me._TrackingLength)

	End Sub
End Class

''' <summary>
''' Holds a whole 4096-byte block as raw bytes and exposes three 32-bit values from it, so bytes the
''' class does not interpret pass through a read and write unchanged.
''' </summary>
Friend Class PartHeaderClass

#Region "   Type definition"
	'array definition (catch all type)
	Private _partHdrArray() As Byte
#End Region

	Public Sub New()
		' A new instance starts with 4096 zero bytes, which is what Write emits until properties
		' are set.
		ReDim _partHdrArray(4096 - 1)
	End Sub

	'properties
	Public Property RomUnknown() As UInt32
		Get
			' Goes through the rdDwordArray helper at byte offset 0 of the buffer; setters write
			' back through wrDwordArray, so changes reach a file only via Write.
			Return rdDwordArray(0, _partHdrArray)
		End Get
		Set(ByVal value As UInt32)
			wrDwordArray(value, 0, _partHdrArray)
		End Set
	End Property
	Public Property RomHdrAddr() As UInt32
		Get
			' RomHdrAddr and RomHdrOffset sit side by side, covering bytes 68 to 71 and 72 to 75
			' of the block.
			Return rdDwordArray(68, _partHdrArray)
		End Get
		Set(ByVal value As UInt32)
			wrDwordArray(value, 68, _partHdrArray)
		End Set
	End Property
	Public Property RomHdrOffset() As UInt32
		Get
			Return rdDwordArray(72, _partHdrArray)
		End Get
		Set(ByVal value As UInt32)
			wrDwordArray(value, 72, _partHdrArray)
		End Set
	End Property

	Public ReadOnly Property Size() As UInt32
		Get
			Return 4096
		End Get
	End Property

	'shared methods
	Friend Shared Function Read(ByVal fileName As String) As PartHeaderClass
		' Loads the first 4096 bytes of the file; any failure is rethrown as a plain
		' System.Exception with only the message.
		Dim binReader As IO.BinaryReader
		Dim binFile As IO.FileStream
		Dim pHdr As New PartHeaderClass
		Try
			binFile = IO.File.OpenRead(fileName)
			binReader = New IO.BinaryReader(binFile)
			pHdr = Read(binReader, 0)
			binReader.Close()
			binFile.Close()
			binReader = Nothing
			binFile = Nothing
			Return pHdr
		Catch ex As Exception
			pHdr = Nothing
			binReader = Nothing
			binFile = Nothing
			Throw New System.Exception(ex.Message)
		End Try
	End Function
	Friend Shared Function Read(ByRef binReader As IO.BinaryReader, ByVal stOffset As Long) As PartHeaderClass
		Dim pHdr As New PartHeaderClass
		' The array from ReadBytes replaces the constructor's buffer. ReadBytes returns fewer than
		' 4096 bytes when the stream ends early, so the stream must hold a full block from
		' stOffset for the property offsets and Write to apply.
		binReader.BaseStream.Position = stOffset
		pHdr._partHdrArray = binReader.ReadBytes(4096)
		Return pHdr
	End Function

	'methods
	Public Overrides Function ToString() As String
		Return String.Format("PARTHDR: 0x00000000={0:X8}, header address={1:X8}, header offset={2:X8}",
						  Me.RomUnknown, Me.RomHdrAddr, Me.RomHdrOffset)
	End Function
	Friend Sub Write(ByVal fileName As String)
		Dim binWriter As IO.BinaryWriter
		Dim binFile As IO.FileStream
		Try
			If IO.File.Exists(fileName) Then
				IO.File.SetAttributes(fileName, IO.FileAttributes.Normal)
				IO.File.Delete(fileName)
			End If
			binFile = IO.File.Open(fileName, IO.FileMode.Create, IO.FileAccess.ReadWrite)
			binWriter = New IO.BinaryWriter(binFile)
			Write(binWriter)
			binWriter.Flush()
			binWriter.Close()
			binFile.Close()
			binWriter = Nothing
			binFile = Nothing
		Catch ex As Exception
			binWriter = Nothing
			binFile = Nothing
			Throw New System.Exception(ex.Message)
		End Try
	End Sub
	Friend Sub Write(ByRef binWriter As IO.BinaryWriter)
		' Emits exactly 4096 bytes, which needs a buffer at least that long.
		binWriter.Write(Me._partHdrArray, 0, 4096)
	End Sub
End Class

''' <summary>
''' One 32-byte module table record plus in-memory extras; sorting places the module named nk.exe
''' ahead of the rest.
''' </summary>
Friend Class ModuleEntryClass
	Implements IComparable(Of ModuleEntryClass)

#Region "   Type definition"
	Private _FileAttributes As UInt32
	Private _FileTime As UInt64
	Private _FileSize As UInt32
	Private _NameOffset As UInt32
	''' <summary>
	''' Offset fields are kept as raw 32-bit values; nothing in this class turns them into stream
	''' positions, so callers translate NameOffset themselves before passing a position to ReadName.
	''' </summary>
	Private _E32Offset As UInt32
	Private _O32Offset As UInt32
	Private _LoadOffset As UInt32

	'derived properties (=extra)
	Private _moduleName As String
	''' <summary>
	''' Number, physOffset and the three flags are not part of the 32-byte record: Read leaves them
	''' at the constructor defaults and Write ignores them.
	''' </summary>
	Private _Number As Integer
	Private _physOffset As UInt32
	Private _isKernelModule As Boolean = False
	Private _vbaseChanged As Boolean = False
	Private _ramadChanged As Boolean = False
	Public Sub New()
		Me._moduleName = ""
		Me._Number = 0
		Me._physOffset = 0
		Me._isKernelModule = False
		Me._vbaseChanged = False
		Me._ramadChanged = False
	End Sub
#End Region

	'properties
	Public Property FileAttributes() As UInt32
		Get
			Return Me._FileAttributes
		End Get
		Set(ByVal value As UInt32)
			Me._FileAttributes = value
		End Set
	End Property
	Public Property FileTime() As UInt64
		Get
			Return Me._FileTime
		End Get
		Set(ByVal value As UInt64)
			Me._FileTime = value
		End Set
	End Property
	Public Property FileSize() As UInt32
		Get
			Return Me._FileSize
		End Get
		Set(ByVal value As UInt32)
			Me._FileSize = value
		End Set
	End Property
	Public Property NameOffset() As UInt32
		Get
			Return Me._NameOffset
		End Get
		Set(ByVal value As UInt32)
			Me._NameOffset = value
		End Set
	End Property
	Public Property E32Offset() As UInt32
		Get
			Return Me._E32Offset
		End Get
		Set(ByVal value As UInt32)
			Me._E32Offset = value
		End Set
	End Property
	Public Property O32Offset() As UInt32
		Get
			Return Me._O32Offset
		End Get
		Set(ByVal value As UInt32)
			Me._O32Offset = value
		End Set
	End Property
	Public Property LoadOffset() As UInt32
		Get
			Return Me._LoadOffset
		End Get
		Set(ByVal value As UInt32)
			Me._LoadOffset = value
		End Set
	End Property

	Public Property ModuleName() As String
		Get
			Return Me._moduleName
		End Get
		Set(ByVal value As String)
			Me._moduleName = value
		End Set
	End Property
	Public Property Number() As Integer
		Get
			Return Me._Number
		End Get
		Set(ByVal value As Integer)
			Me._Number = value
		End Set
	End Property
	Public Property physOffset() As UInt32
		Get
			Return Me._physOffset
		End Get
		Set(ByVal value As UInt32)
			Me._physOffset = value
		End Set
	End Property

	''' <summary>
	''' 4 bytes of attributes, 8 of file time and five 4-byte fields: 4 + 8 + 20 = 32.
	''' </summary>
	Public ReadOnly Property Size() As UInt32
		Get
			Return 32
		End Get
	End Property
	Public Property FileDateTime() As Date
		Get
			' The stored count is converted to local time. CLng throws OverflowException for
			' stored values above Long.MaxValue, and FromFileTime throws for values outside the
			' Date range; ToText catches both.
			Return Date.FromFileTime(CLng(Me._FileTime))
		End Get
		Set(ByVal value As Date)
			' ToFileTime converts the local Date to a UTC file-time count before storing it.
			Me._FileTime = CULng(value.ToFileTime())
		End Set
	End Property
	Public Property IsKernelModule() As Boolean
		Get
			Return Me._isKernelModule
		End Get
		Set(ByVal value As Boolean)
			Me._isKernelModule = value
		End Set
	End Property
	Public Property ChangedVbase() As Boolean
		Get
			Return Me._vbaseChanged
		End Get
		Set(ByVal value As Boolean)
			Me._vbaseChanged = value
		End Set
	End Property
	Public Property ChangedRam() As Boolean
		Get
			Return Me._ramadChanged
		End Get
		Set(ByVal value As Boolean)
			Me._ramadChanged = value
		End Set
	End Property

	'shared methods - none

	'methods
	Public Function CompareTo(ByVal other As ModuleEntryClass) As Integer Implements IComparable(Of ModuleEntryClass).CompareTo
		' nk.exe, matched case-insensitively through ToLower, sorts before every other module;
		' when both or neither carry that name, comparison falls through to the numeric keys.
		If Me._moduleName.ToLower = "nk.exe" And other._moduleName.ToLower <> "nk.exe" Then
			Return -1
		End If
		If Me._moduleName.ToLower <> "nk.exe" And other._moduleName.ToLower = "nk.exe" Then
			Return 1
		End If
		' Remaining ties order by LoadOffset ascending, then FileSize ascending, then name;
		' modules at load offsets &H2000 and &H1000 sort with &H1000 first whatever their sizes.
		If Me._LoadOffset <> other._LoadOffset Then
			Return Me._LoadOffset.CompareTo(other._LoadOffset)
		End If
		If Me._FileSize <> other._FileSize Then
			Return Me._FileSize.CompareTo(other._FileSize)
		End If
		' Final tie-break is a culture-sensitive name comparison; identical names yield 0.
		Return Me._moduleName.CompareTo(other._moduleName)

	End Function
	Friend Shared Function Read(ByRef binReader As IO.BinaryReader) As ModuleEntryClass
		' Reads from the current position without seeking and leaves the stream 32 bytes further
		' on, so repeated calls walk a contiguous table; the name is not read here.
		Dim mec As New ModuleEntryClass
		mec._FileAttributes = binReader.ReadUInt32()
		mec._FileTime = binReader.ReadUInt64()
		mec._FileSize = binReader.ReadUInt32()
		mec._NameOffset = binReader.ReadUInt32()
		mec._E32Offset = binReader.ReadUInt32()
		mec._O32Offset = binReader.ReadUInt32()
		mec._LoadOffset = binReader.ReadUInt32()
		Return mec
	End Function
	Friend Function ReadName(ByRef binReader As IO.BinaryReader, ByVal stOffset As Long) As String
		' Seeks to stOffset and gathers bytes up to the first zero, which is consumed but not
		' kept, leaving the stream just past it, so callers must reposition before the next entry
		' Read. Chr maps bytes above 127 through the current code page. No zero before end of
		' stream throws EndOfStreamException. The name is only returned; ModuleName stays
		' unchanged.
		binReader.BaseStream.Position = stOffset
		Dim s As String = ""
		Do
			Dim b As Byte = binReader.ReadByte
			If b = 0 Then Exit Do
			s = s & Chr(b)
		Loop

		Return s
	End Function
	Friend Function ToText(ByVal EntryNumber As Integer) As String
		Dim s As String = ""
		Try
			' Any exception from the date conversion is swallowed and shown as ---invalid, so a
			' corrupt timestamp still yields a line.
			s = " (" & Me.FileDateTime.ToShortDateString & ")"
		Catch ex As Exception
			s = " (---invalid)"
		End Try
		' Entry number is right-aligned to three columns and size to eight; attributes, raw file
		' time and load offset print in hex.
		Dim tmp As String = "modent {0,3} {1:X8} {2:X16}{3} {4,8} {5:X8} {6}"
		Return String.Format(tmp, EntryNumber, _
							 _FileAttributes, _FileTime, s, _
							 _FileSize, Me._LoadOffset, _moduleName)

	End Function
	Friend Sub Write(ByVal fileName As String)
		Dim binWriter As IO.BinaryWriter
		Dim binFile As IO.FileStream
		Try
			' Same replace-then-create sequence as the header's Write(fileName); the output holds
			' just this 32-byte record.
			If IO.File.Exists(fileName) Then
				IO.File.SetAttributes(fileName, IO.FileAttributes.Normal)
				IO.File.Delete(fileName)
			End If
			binFile = IO.File.Open(fileName, IO.FileMode.Create, IO.FileAccess.ReadWrite)
			binWriter = New IO.BinaryWriter(binFile)
			Write(binWriter)
			binWriter.Flush()
			binWriter.Close()
			binFile.Close()
			binWriter = Nothing
			binFile = Nothing
		Catch ex As Exception
			binWriter = Nothing
			binFile = Nothing
			Throw New System.Exception(ex.Message)
		End Try
	End Sub
	Friend Sub Write(ByRef binWriter As IO.BinaryWriter)
		' Mirrors Read field for field; the name goes out separately through WriteName, and the
		' in-memory extras are not written.
		binWriter.Write(Me._FileAttributes)
		binWriter.Write(Me._FileTime)
		binWriter.Write(Me._FileSize)
		binWriter.Write(Me._NameOffset)
		binWriter.Write(Me._E32Offset)
		binWriter.Write(Me._O32Offset)
		binWriter.Write(Me._LoadOffset)

	End Sub
	Friend Sub WriteName(ByRef binWriter As IO.BinaryWriter)
		' Writes the bytes StringToBytesASC produces for the name at the writer's current
		' position.
		binWriter.Write(StringToBytesASC(Me._moduleName))
	End Sub
End Class
''' <summary>
''' One 28-byte file table record with an in-memory name, number and physical offset; sorting puts
''' larger compressed files first.
''' </summary>
Friend Class FileEntryClass
	Implements IComparable(Of FileEntryClass)

#Region "   Type definition"
	Private _FileAttributes As UInt32
	Private _FileTime As UInt64
	Private _RealFileSize As UInt32
	Private _CompressFileSize As UInt32
	Private _FileNameOffset As UInt32
	Private _LoadOffset As UInt32

	'derived properties (=extra)
	Private _fileName As String
	Private _Number As Integer
	Private _physOffset As UInt32
	''' <summary>
	''' Without a FileInfo the entry stays blank for Read to fill; otherwise name, attributes,
	''' last-write time and length come from the file.
	''' </summary>
	Public Sub New(Optional ByVal fInfo As IO.FileInfo = Nothing)
		Me._fileName = ""
		Me._Number = 0
		Me._physOffset = 0
		If (fInfo Is Nothing) Then
			Return
		End If

		Me._fileName = fInfo.Name
		' Keeps only the low three attribute bits (ReadOnly=1, Hidden=2, System=4): a file marked
		' Archive and ReadOnly (&H21) stores 1.
		Me._FileAttributes = CUInt(fInfo.Attributes And 7)
		' Stored as a UTC file-time count.
		Me._FileTime = CULng(fInfo.LastWriteTime.ToFileTimeUtc())
		' Both sizes start at the uncompressed length; CUInt throws OverflowException for files of
		' 4 GB or more.
		Me._RealFileSize = CUInt(fInfo.Length)
		Me._CompressFileSize = CUInt(fInfo.Length)
	End Sub
#End Region
	'properties
	Public Property FileAttributes() As UInt32
		Get
			Return Me._FileAttributes
		End Get
		Set(ByVal value As UInt32)
			Me._FileAttributes = value
		End Set
	End Property
	Public Property FileTime() As UInt64
		Get
			Return Me._FileTime
		End Get
		Set(ByVal value As UInt64)
			Me._FileTime = value
		End Set
	End Property
	Public Property RealFileSize() As UInt32
		Get
			Return Me._RealFileSize
		End Get
		Set(ByVal value As UInt32)
			Me._RealFileSize = value
		End Set
	End Property
	Public Property CompressFileSize() As UInt32
		Get
			Return Me._CompressFileSize
		End Get
		Set(ByVal value As UInt32)
			Me._CompressFileSize = value
		End Set
	End Property
	Public Property FileNameOffset() As UInt32
		Get
			Return Me._FileNameOffset
		End Get
		Set(ByVal value As UInt32)
			Me._FileNameOffset = value
		End Set
	End Property
	Public Property LoadOffset() As UInt32
		Get
			Return Me._LoadOffset
		End Get
		Set(ByVal value As UInt32)
			Me._LoadOffset = value
		End Set
	End Property

	Public Property FileName() As String
		Get
			Return Me._fileName
		End Get
		Set(ByVal value As String)
			Me._fileName = value
		End Set
	End Property
	Public Property Number() As Integer
		Get
			Return Me._Number
		End Get
		Set(ByVal value As Integer)
			Me._Number = value
		End Set
	End Property
	Public Property physOffset() As UInt32
		Get
			Return Me._physOffset
		End Get
		Set(ByVal value As UInt32)
			Me._physOffset = value
		End Set
	End Property

	Public ReadOnly Property Size() As UInt32
		Get
			' 4 + 8 + four 4-byte fields = 28 bytes, matching Read and Write.
			Return 28
		End Get
	End Property
	Public Property FileDateTime() As Date
		Get
			Return Date.FromFileTime(CLng(Me._FileTime))
		End Get
		Set(ByVal value As Date)
			Me._FileTime = CULng(value.ToFileTime())
		End Set
	End Property

	'methods
	Public Function CompareTo(ByVal other As FileEntryClass) As Integer Implements IComparable(Of FileEntryClass).CompareTo
		' Descending by CompressFileSize: comparing an entry of 5000 bytes with one of 300 returns
		' -1, so the 5000-byte entry sorts first. Equal sizes fall back to ascending
		' culture-sensitive name order.
		If Me._CompressFileSize > other._CompressFileSize Then Return -1
		If Me._CompressFileSize < other._CompressFileSize Then Return 1

		Return Me._fileName.CompareTo(other._fileName)

	End Function
	Friend Shared Function Read(ByRef binReader As IO.BinaryReader) As FileEntryClass
		' Passing Nothing takes the blank-constructor path; fields then come from the current
		' position, advancing the stream 28 bytes.
		Dim fec As New FileEntryClass(Nothing)
		fec._FileAttributes = binReader.ReadUInt32()
		fec._FileTime = binReader.ReadUInt64()
		fec._RealFileSize = binReader.ReadUInt32()
		fec._CompressFileSize = binReader.ReadUInt32()
		fec._FileNameOffset = binReader.ReadUInt32()
		fec._LoadOffset = binReader.ReadUInt32()
		Return fec
	End Function

	Friend Function ReadName(ByRef binReader As IO.BinaryReader, ByVal stOffset As Long) As String
		' Same zero-terminated read as ModuleEntryClass.ReadName: seeks, stops at the first zero
		' byte, leaves the stream after it and does not assign FileName.
		binReader.BaseStream.Position = stOffset
		Dim s As String = ""
		Do
			Dim b As Byte = binReader.ReadByte
			If b = 0 Then Exit Do
			s = s & Chr(b)
		Loop
		Return s
	End Function
	Friend Function ToText(ByVal EntryNumber As Integer) As String
		Dim s As String = ""
		Try
			s = " (" & Me.FileDateTime.ToShortDateString & ")"
		Catch ex As Exception
			s = " (---invalid)"
		End Try

		' Unlike the module line, this prints both the real and the compressed size, each
		' right-aligned to eight columns.
		Dim tmp As String = "filent {0,3} {1:X8} {2:X16}{3} {4,8} {5,8} {6:X8} {7}"
		Return String.Format(tmp, EntryNumber, _
							 _FileAttributes, _FileTime, s, _
							 _RealFileSize, _CompressFileSize, Me._LoadOffset, Me._fileName)

	End Function
	Friend Sub Write(ByRef binWriter As IO.BinaryWriter)
		' Order must mirror Read; FileName, Number and physOffset are not written.
		binWriter.Write(Me._FileAttributes)
		binWriter.Write(Me._FileTime)
		binWriter.Write(Me._RealFileSize)
		binWriter.Write(Me._CompressFileSize)
		binWriter.Write(Me._FileNameOffset)
		binWriter.Write(Me._LoadOffset)
	End Sub
	Friend Sub WriteName(ByRef binWriter As IO.BinaryWriter)
		' Emits the StringToBytesASC bytes for FileName at the writer's current position.
		binWriter.Write(StringToBytesASC(Me._fileName))
	End Sub

End Class
''' <summary>
''' 16-byte copy record of source, destination and two lengths, with an optional module name and
''' section number used only for display.
''' </summary>
Friend Class CopyEntryClass

#Region "   Type definition"
	Private _ulSource As UInt32
	Private _ulDest As UInt32
	Private _ulCopyLen As UInt32
	Private _ulDestLen As UInt32

	'derived properties (=extra)
	Private _mName As String
	Private _mSection As Integer
	Public Sub New()
		' -1 means no section has been assigned; ToString uses it to pick the short form.
		Me._mSection = -1
	End Sub
#End Region
	'properties
	Public Property Source() As UInt32
		Get
			Return Me._ulSource
		End Get
		Set(ByVal value As UInt32)
			Me._ulSource = value
		End Set
	End Property
	Public Property Dest() As UInt32
		Get
			Return Me._ulDest
		End Get
		Set(ByVal value As UInt32)
			Me._ulDest = value
		End Set
	End Property
	Public Property CopyLen() As UInt32
		Get
			Return Me._ulCopyLen
		End Get
		Set(ByVal value As UInt32)
			Me._ulCopyLen = value
		End Set
	End Property
	Public Property DestLen() As UInt32
		Get
			Return Me._ulDestLen
		End Get
		Set(ByVal value As UInt32)
			Me._ulDestLen = value
		End Set
	End Property
	Public ReadOnly Property Size() As UInt32
		Get
			Return 16
		End Get
	End Property
	Public Property ModuleName() As String
		Get
			Return Me._mName
		End Get
		Set(ByVal value As String)
			Me._mName = value
		End Set
	End Property
	Public Property SectionNumber() As Integer
		Get
			Return Me._mSection
		End Get
		Set(ByVal value As Integer)
			Me._mSection = value
		End Set
	End Property
	'methods
	Friend Shared Function Read(ByRef binReader As IO.BinaryReader) As CopyEntryClass
		Dim ce As New CopyEntryClass
		' Reads source, dest, copy length and dest length from the current position in that order,
		' advancing 16 bytes; ModuleName and SectionNumber stay as constructed.
		ce._ulSource = binReader.ReadUInt32()
		ce._ulDest = binReader.ReadUInt32()
		ce._ulCopyLen = binReader.ReadUInt32()
		ce._ulDestLen = binReader.ReadUInt32()
		Return ce
	End Function
	Public Overrides Function ToString() As String
		' Short form when no section is set or the name is empty; in VB an unassigned Nothing name
		' also equals "", so a fresh entry prints short. With SectionNumber=2 and a name set, the
		' text ends in "for region_2" followed by the name.
		If Me._mSection = -1 Or Me._mName = "" Then
			Return String.Format("copyent {0:X8} L{1:X8} -> {2:X8} L{3:X8}", _
				 Me._ulSource, Me._ulCopyLen, Me._ulDest, Me._ulDestLen)
		Else
			Return String.Format("copyent {0:X8} L{1:X8} -> {2:X8} L{3:X8} for region_{4} {5}", _
				 Me._ulSource, Me._ulCopyLen, Me._ulDest, Me._ulDestLen, Me._mSection, Me._mName)
		End If
	End Function
	''' <summary>
	''' Replaces any existing file with one holding only this 16-byte record.
	''' </summary>
	Friend Sub Write(ByVal fileName As String)
		Dim binWriter As IO.BinaryWriter
		Dim binFile As IO.FileStream
		Try
			If IO.File.Exists(fileName) Then
				IO.File.SetAttributes(fileName, IO.FileAttributes.Normal)
				IO.File.Delete(fileName)
			End If
			binFile = IO.File.Open(fileName, IO.FileMode.Create, IO.FileAccess.ReadWrite)
			binWriter = New IO.BinaryWriter(binFile)
			Write(binWriter)
			binWriter.Flush()
			binWriter.Close()
			binFile.Close()
			binWriter = Nothing
			binFile = Nothing
		Catch ex As Exception
			binWriter = Nothing
			binFile = Nothing
			Throw New System.Exception(ex.Message)
		End Try
	End Sub
	Friend Sub Write(ByRef binWriter As IO.BinaryWriter)
		' Same order as Read, which differs from the ToString order of source, copy length, dest,
		' dest length.
		binWriter.Write(Me._ulSource)
		binWriter.Write(Me._ulDest)
		binWriter.Write(Me._ulCopyLen)
		binWriter.Write(Me._ulDestLen)
	End Sub
End Class
