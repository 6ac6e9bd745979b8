#Region " CeModuleFlags "
''' <summary>
''' Module bits of a manifest file entry's flags. ROMMODULE_ISLOW is the same bit as
''' FileFlagsEnum.TYPEFLAG_L and ROMMODULE_LIBRARY the same as TYPEFLAG_MODULE.
''' </summary>
Public Enum CeModuleFlags As UInteger
    ROMMODULE_ISLOW = &H100UI
    ROMMODULE_LIBRARY = &H20000000UI
End Enum
#End Region
