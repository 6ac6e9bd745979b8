Imports System.Runtime.InteropServices
#Region " ProcessorIdEnum "
Public Enum ProcessorIdEnum As UInteger
    ARMV4I = &H1C2
    ARMV4 = &H1C0
    X86 = &H14C
    SH4 = &H1A6
    MIPSII = &H102
    MIPSIV = &H366
    ''' <summary>
    ''' UNKNOWN is 0, so a zero-filled processor field reads as UNKNOWN.
    ''' </summary>
    UNKNOWN = 0
End Enum
#End Region

#Region " DeviceManifestFlagsEnum "
''' <summary>
''' These are single bits, so a header may carry several; test each with And rather than =.
''' </summary>
Public Enum DeviceManifestFlagsEnum As UInteger
    CANONICAL = &H2
    UPDATE = &H1
    RESERVED = &H10
End Enum
#End Region

#Region " CVersionInfo"
''' <summary>
''' 16-bit numbers used to store version and build number
''' </summary>
Public Structure CVersionInfo
    ''' <summary>
    ''' Each part ranges from 0 to 65535, and the structure takes 8 bytes, which the header offsets
    ''' count on.
    ''' </summary>
    Public Major As UShort
    Public Minor As UShort
    Public QFELevel As UShort
    Public BuildNumber As UShort
End Structure
#End Region

#Region " IMAGE_FILE_FLAGS "
<Flags()> _
Public Enum IMAGE_FILE_FLAGS
    IMAGE_FILE_RELOCS_STRIPPED = &H1        ' Relocation info stripped from file.
    IMAGE_FILE_EXECUTABLE_IMAGE = &H2       ' File is executable  (i.e. no unresolved externel references).
    IMAGE_FILE_LINE_NUMS_STRIPPED = &H4     ' Line nunbers stripped from file.
    IMAGE_FILE_LOCAL_SYMS_STRIPPED = &H8    ' Local symbols stripped from file.
    IMAGE_FILE_AGGRESSIVE_WS_TRIM = &H10    ' Aggressively trim working set
    IMAGE_FILE_LARGE_ADDRESS_AWARE = &H20   ' App can handle >2gb addresses
    IMAGE_FILE_BYTES_REVERSED_LO = &H80     ' Bytes of machine word are reversed.
    IMAGE_FILE_32BIT_MACHINE = &H100        ' 32 bit word machine.
    IMAGE_FILE_DEBUG_STRIPPED = &H200       ' Debugging info stripped from file in .DBG file
    IMAGE_FILE_REMOVABLE_RUN_FROM_SWAP = &H400      ' If Image is on removable media, copy and run from the swap file.
    IMAGE_FILE_NET_RUN_FROM_SWAP = &H800    ' If Image is on Net, copy and run from the swap file.
    IMAGE_FILE_SYSTEM = &H1000              ' System File.
    IMAGE_FILE_DLL = &H2000                 ' File is a DLL.
    IMAGE_FILE_UP_SYSTEM_ONLY = &H4000      ' File should only be run on a UP machine
    IMAGE_FILE_BYTES_REVERSED_HI = &H8000   ' Bytes of machine word are reversed.
End Enum
#End Region

#Region " IMAGE_DLL_ENUM "
<Flags()> _
Public Enum IMAGE_DLL_ENUM
    IMAGE_DLL_CHARACTERISTICS_DYNAMIC_BASE = &H40
    IMAGE_DLL_CHARACTERISTICS_FORCE_INTEGRITY = &H80
    IMAGE_DLL_CHARACTERISTICS_NX_COMPAT = &H100
    IMAGE_DLLCHARACTERISTICS_NO_ISOLATION = &H200 ' Image understands isolation and doesn't want it
    IMAGE_DLLCHARACTERISTICS_NO_SEH = &H400 ' Image does not use SEH.  No SE handler may reside in this image
    IMAGE_DLLCHARACTERISTICS_NO_BIND = &H800 ' Do not bind this image.
    IMAGE_DLLCHARACTERISTICS_WDM_DRIVER = &H2000 ' Driver uses WDM model
    IMAGE_DLLCHARACTERISTICS_TERMINAL_SERVER_AWARE = &H8000
End Enum
#End Region

#Region " IMAGE_SUBSYSTEM_TYPE"
Public Enum IMAGE_SUBSYSTEM_TYPE
    IMAGE_SUBSYSTEM_UNKNOWN = 0
    IMAGE_SUBSYSTEM_NATIVE = 1              ' Image doesn't require a subsystem.
    IMAGE_SUBSYSTEM_WINDOWS_GUI = 2         ' Image runs in the Windows GUI subsystem.
    IMAGE_SUBSYSTEM_WINDOWS_CUI = 3         ' Image runs in the Windows character subsystem.
    IMAGE_SUBSYSTEM_POSIX_CUI = 7           ' image runs in the Posix  character subsystem
    IMAGE_SUBSYSTEM_WINDOWS_CE_GUI = 9      ' image runs in the Windows CE subsystem.
    IMAGE_SUBSYSTEM_EFI_APPLICATION = 10    ' image is an EFI application
    IMAGE_SUBSYSTEM_EFI_BOOT_SERVICE_DRIVER = 11    ' image is an EFI driver, which can be unloaded
    IMAGE_SUBSYSTEM_EFI_RUNTIME_DRIVER = 12    ' image is an EFI driver, which is never unloaded
    IMAGE_SUBSYSTEM_EFI_ROM = 13
    IMAGE_SUBSYSTEM_XBOX = 14
End Enum
#End Region

#Region " IMAGE_SCN_ENUM "
<Flags()> _
Public Enum IMAGE_SCN_ENUM As UInteger
    IMAGE_SCN_TYPE_NO_PAD = &H8
    IMAGE_SCN_CNT_CODE = &H20
    IMAGE_SCN_CNT_INITIALIZED_DATA = &H40
    IMAGE_SCN_CNT_UNINITIALIZED_DATA = &H80
    IMAGE_SCN_LNK_INFO = &H200
    IMAGE_SCN_LNK_REMOVE = &H800
    IMAGE_SCN_LNK_COMDAT = &H1000
    IMAGE_SCN_GPREL = &H8000&
    IMAGE_SCN_MEM_16BIT = &H20000
    IMAGE_SCN_MEM_LOCKED = &H40000
    IMAGE_SCN_MEM_PRELOAD = &H80000
    ''' <summary>
    ''' Alignments are not separate bits but one 4-bit field in bits 20 to 23, giving 2^(n-1) bytes
    ''' for field value n, so &amp;H500000 is 5 and 16 bytes. Mask with &amp;HF00000 and compare,
    ''' since HasFlag(ALIGN_8BYTES) is also true for ALIGN_16BYTES.
    ''' </summary>
    IMAGE_SCN_ALIGN_1BYTES = &H100000
    IMAGE_SCN_ALIGN_2BYTES = &H200000
    IMAGE_SCN_ALIGN_4BYTES = &H300000
    IMAGE_SCN_ALIGN_8BYTES = &H400000
    IMAGE_SCN_ALIGN_16BYTES = &H500000
    IMAGE_SCN_ALIGN_32BYTES = &H600000
    IMAGE_SCN_ALIGN_64BYTES = &H700000
    IMAGE_SCN_ALIGN_128BYTES = &H800000
    IMAGE_SCN_ALIGN_256BYTES = &H900000
    IMAGE_SCN_ALIGN_512BYTES = &HA00000
    IMAGE_SCN_ALIGN_1024BYTES = &HB00000
    IMAGE_SCN_ALIGN_2048BYTES = &HC00000
    IMAGE_SCN_ALIGN_4096BYTES = &HD00000
    IMAGE_SCN_ALIGN_8192BYTES = &HE00000
    IMAGE_SCN_LNK_NRELOC_OVFL = &H1000000
    IMAGE_SCN_MEM_DISCARDABLE = &H2000000
    IMAGE_SCN_MEM_NOT_CACHED = &H4000000
    IMAGE_SCN_MEM_NOT_PAGED = &H8000000
    IMAGE_SCN_MEM_SHARED = &H10000000
    IMAGE_SCN_MEM_EXECUTE = &H20000000
    IMAGE_SCN_MEM_READ = &H40000000
    ''' <summary>
    ''' The UI suffix is needed because plain &amp;H80000000 is the Integer -2147483648, which does
    ''' not fit the UInteger base.
    ''' </summary>
    IMAGE_SCN_MEM_WRITE = &H80000000UI
End Enum
#End Region

#Region " PEsectionFlags "
''' <summary>
''' Extra o32_flags bits of ROM segments, in bits the PE section flags above leave unused.
''' </summary>
<Flags()> _
Public Enum PEsectionFlags As UInteger
    EXT_SEG_FLAG_LOADMAPPED = &H1
    EXT_SEGFLAGS_NODATACOPY = &H2
End Enum
#End Region

#Region " IMAGE_REL_TYPE"
Public Enum IMAGE_REL_TYPE
    IMAGE_REL_BASED_ABSOLUTE = 0
    IMAGE_REL_BASED_HIGH = 1
    IMAGE_REL_BASED_LOW = 2
    IMAGE_REL_BASED_HIGHLOW = 3
    IMAGE_REL_BASED_HIGHADJ = 4
    IMAGE_REL_BASED_MIPS_JMPADDR = 5
    IMAGE_REL_BASED_MIPS_JMPADDR16 = 9
    IMAGE_REL_BASED_DIR64 = 10
End Enum
#End Region

#Region " FileFlagsEnum"
''' <summary>
''' File flags when used in iScripts
''' </summary>
<Flags()> _
Public Enum FileFlagsEnum As UInt64
    TYPEFLAG_S = 1
    TYPEFLAG_H = 2
    TYPEFLAG_D = 4 '&H4
    TYPEFLAG_N = 8  '&H8
    TYPEFLAG_P = 16 '&H10
    TYPEFLAG_K = 32 '&H20
    TYPEFLAG_X = 64 '&H40
    TYPEFLAG_M = 128  '&H80
    TYPEFLAG_L = 256  '&H100
    TYPEFLAG_C = 512  '&H200
    TYPEFLAG_U = 1024  '&H400
    TYPEFLAG_R = 2048  '&H800
    TYPEFLAG_FILE = 268435456  '&H10000000
    TYPEFLAG_MODULE = 536870912  '&H20000000
    TYPEFLAG_DELETE = 1073741824  '&H40000000
    ''' <summary>
    ''' Written in decimal because unsuffixed &amp;H80000000 and &amp;HFFFFFFFF are negative Integer
    ''' literals and do not fit the unsigned base.
    ''' </summary>
    TYPEFLAG_DIFFBIN = 2147483648  '&H80000000
    ''' <summary>
    ''' This sets all 32 low bits, so HasFlag reports every other flag as set on it; test for it
    ''' with =.
    ''' </summary>
    TYPEFLAG_INVALID = 4294967295 ' &HFFFFFFFF
End Enum
#End Region

#Region " ManifestFileFileEntry "

''' <summary>
''' File attributes stored in the MANIFEST file
''' </summary>
Public Enum DeviceFileAttributesEnum
    ''' <summary>
    ''' Values equal the Win32 FILE_ATTRIBUTE_ constants and System.IO.FileAttributes, so a cast
    ''' between them keeps the meaning.
    ''' </summary>
    FILE_ATTRIBUTE_READONLY = 1
    FILE_ATTRIBUTE_SYSTEM = 4
    FILE_ATTRIBUTE_HIDDEN = 2
    FILE_ATTRIBUTE_ARCHIVE = 32  '&H20
    FILE_ATTRIBUTE_NORMAL = 128  '&H80
End Enum

''' <summary>
''' Five UIntegers in declaration order make 20 bytes per entry with no padding, so field order is
''' the layout.
''' </summary>
<StructLayout(LayoutKind.Sequential)> _
Public Structure ManifestFileFileEntry
    Dim nameLength As UInteger
    Dim flags As UInteger
    Dim nameOffset As UInteger
    Dim exebase As UInteger
    Dim fileSize As UInteger
End Structure
#End Region

#Region " DeviceManifestHeader "

''' <summary>
''' Sequential layout puts fifteen UIntegers in 60 bytes, the three CVersionInfo values in 24 more
''' and the two Guids in 32, for 116 bytes with PackageGuid at offset 84. Moving or retyping a field
''' shifts every later offset.
''' </summary>
<StructLayout(LayoutKind.Sequential)> _
Public Structure DeviceManifestHeader
    Dim dwStructSize As UInteger
    Dim dwPackageFlags As UInteger
    Dim dwProcessorID As UInteger
    Dim dwOSVersion As UInteger
    Dim dwPlatformID As UInteger
    Dim dwNameLength As UInteger
    Dim dwNameOffset As UInteger
    Dim dwDependentCount As UInteger
    Dim dwDependentOffset As UInteger
    Dim dwShadowCount As UInteger
    Dim dwShadowOffset As UInteger
    Dim dwFileCount As UInteger
    Dim dwFileListOffset As UInteger
    Dim cbCERTData As UInteger
    Dim dwCERTDataOffset As UInteger
    ' Package Version
    Dim PackageVersion As CVersionInfo
    Dim PrevPkgVersion As CVersionInfo
    ' Interface Version
    Dim InterfaceVersion As CVersionInfo
    ' Guids
    Dim PackageGuid As Guid
    Dim InterfaceGuid As Guid
End Structure
#End Region

#Region " RomPartTypes "
''' <summary>
''' Partition types of the ROM partition table.
''' </summary>
Public Enum RomPartTypes As Byte
    None = 0
    KernelLoader = &H20
    XipCompressed = &H23
    ImgFs = &H25
End Enum
#End Region
