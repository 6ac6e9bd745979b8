' Declares plain data types for packages, modules and registry export: record structures, numbered
' error codes for package and PE module failures, kinds of in-memory object, and registry options
' and value kinds. The types hold fields only and no logic, so callers fill and read the fields
' directly.
Imports System.IO
#Region " DependentEntry"
Public Structure DependentEntry
    Public size As UInteger
    Public version As CVersionInfo
    Public guid As Guid
End Structure
#End Region

#Region " ModuleInfoStructure & MODULEEntry "
''' <summary>
''' Friend, so visible only inside this assembly; pairs a module's table-of-contents entry with its
''' PE image data.
''' </summary>
Friend Structure ModuleInfoStructure
    Public TOCEntry As ModuleEntryClass
    Public modInfo As PEmoduleImage
End Structure
#End Region

#Region " PackageGroupStructure "
Public Structure PackageGroupStructure
    Dim GroupName As String
    Dim GroupType As PackageGroupTypeEnum
    Dim GroupTip As String
    Dim GroupDescription As String
End Structure
#End Region

#Region " PackageExceptionCodesEnum "
''' <summary>
''' Numbers are not contiguous (10 and 16 to 29 are unused). Codes 1, 2, 63 and 64 match the
''' same-named PEmoduleExceptionCodesEnum members.
''' </summary>
Public Enum PkgExceptionCodesEnum As UInteger
    ZeroLengthFile = 1
    HeaderIsInvalid = 2
    NameDataIsInvalid = 3
    DependentOffsetIsInvalid = 4
    ShadowOffsetIsInvalid = 5
    FileEntryOffsetIsInvalid = 6
    CertDataOffsetIsInvalid = 7
    FileLengthIsLow = 8
    CertificateImportError = 9
    CertificateFileNotFound = 11
    FileNotFound = 12
    FolderNotFound = 13
    ModuleInfoNotFound = 14
    CannotAddModule = 15
    ManifestFileNameEmpty = 30
    CannotSetAttributes = 31
    ManifestFileSecurityError = 63
    IOError = 64
End Enum
#End Region

#Region " PEmoduleExceptionCodesEnum "
Public Enum PEmoduleExceptionCodesEnum As UInteger
    ''' <summary>
    ''' FileNotFound is 0 here but 12 in PkgExceptionCodesEnum, so the two enums cannot be matched
    ''' by number for this case.
    ''' </summary>
    FileNotFound = 0
    ZeroLengthFile = 1
    HeaderIsInvalid = 2
    HeaderSectionsDataIsInvalid = 3
    ImageInfoFileSecurityError = 63
    IOError = 64
End Enum
#End Region

#Region " MemObjectEnum "
Friend Enum MemObjectEnum
    NULItem = 0
    PHDRItem = 1
    RHDRItem = 2
    COPYEntryItem = 3
    TOCEntryItem = 4
    E32StructItem = 5
    O32StructItem = 6
    O32RegionItem = 7
    FILEDataItem = 8
    FILEntryItem = 9
    FILENameItem = 10
    MODULESpace = 11
    RWSpace = 12
End Enum
#End Region

#Region " RegExportOptions "
''' <summary>
''' Nonzero values are single bits, so they can be combined with Or (ExportForUserHV Or ExportAsHV =
''' 10), though the enum lacks Flags; 0 means no option.
''' </summary>
Public Enum RegExportOptions As UInteger
    ExportAllKeys = 0
    ExportForDefaultHV = 1
    ExportForUserHV = 2
    ExportKeysWithParamsOnly = 4
    ExportAsHV = 8
End Enum
#End Region

#Region " RegValueType "
Public Enum RegValueType As UInteger
    REG_SZ = 0
    REG_MULTI_SZ = 1
    REG_DWORD = 2
    REG_BINARY = 3
End Enum
#End Region

#Region " RegParamStructure"
''' <summary>
''' All fields are strings, linenumber included.
''' </summary>
Public Structure RegParamUpdateEntry
    Dim value As String
    Dim file As String
    Dim package As String
    Dim linenumber As String
End Structure
#End Region
