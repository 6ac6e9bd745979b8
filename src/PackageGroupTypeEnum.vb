' Kinds of package group, stored in PackageGroupStructure's GroupType field.
#Region " PackageGroupTypeEnum "
Public Enum PackageGroupTypeEnum
    Normal = 0
    Container = 1
    Switch1 = 2
    Switch2 = 3
End Enum
#End Region
