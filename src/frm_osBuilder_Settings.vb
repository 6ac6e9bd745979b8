' Designer-generated partial half of a Windows Forms settings form: it holds the controls declared
' WithEvents plus private fields kept for the form's lifetime. Because of WithEvents, methods with
' Handles clauses on these controls receive their events, and assigning a new control to a field
' moves those handlers to it.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_osBuilder_Settings
    Inherits System.Windows.Forms.Form

    'Требуется конструктором форм Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmbBuildUseXipType As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkSYSPortUseOldPackagesSof As System.Windows.Forms.CheckBox
    Friend WithEvents chkSYSPortUseOldPackagesCif As System.Windows.Forms.CheckBox
    Friend WithEvents chkSYSPortCopyIniflashfiles As System.Windows.Forms.CheckBox
    Friend WithEvents chkSYSPortSysBackup As System.Windows.Forms.CheckBox
    Friend WithEvents chkSYSPortShowAllPackages As System.Windows.Forms.CheckBox
    Friend WithEvents txtStartCmdFile As System.Windows.Forms.TextBox
    Friend WithEvents btnStartCmdFile As System.Windows.Forms.Button
    Friend WithEvents chkStartCmdFile As System.Windows.Forms.CheckBox
    Friend WithEvents chkXipBuildBootHVFromOEMXIPKernelBootRgu As System.Windows.Forms.CheckBox
    Friend WithEvents btnHonorModules As System.Windows.Forms.Button
    Friend WithEvents chkXipRunCmd As System.Windows.Forms.CheckBox
    Friend WithEvents btnXipCmdPath As System.Windows.Forms.Button
    Friend WithEvents txtXipCmdPath As System.Windows.Forms.TextBox
    Friend WithEvents txtMidCmdFilePath As System.Windows.Forms.TextBox
    Friend WithEvents btnMidCmdFile As System.Windows.Forms.Button
    Friend WithEvents chkMidCmdFile As System.Windows.Forms.CheckBox
    Friend WithEvents btnFat32Settings As System.Windows.Forms.Button
    Friend WithEvents chkXipCheckCertsOff As System.Windows.Forms.CheckBox
    Friend WithEvents gbRecmod As System.Windows.Forms.GroupBox
    Friend WithEvents rbRecmodAll As System.Windows.Forms.RadioButton
    Friend WithEvents rbRecmodLibs As System.Windows.Forms.RadioButton
    Friend WithEvents cmbImgfsUseTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents chkXipDelBootMsRgu As System.Windows.Forms.CheckBox
    Friend WithEvents chkXipDelBootOemRgu As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' These unsigned fields start at 0 and cannot go negative; with Visual Basic's default
    ''' overflow checking, subtracting below zero raises an OverflowException.
    ''' </summary>
    Private s0b As UInteger
    Private s1b As UInteger
    Private s60b As UInteger
    Private s61b As UInteger
    ''' <summary>
    ''' Integer fields start at 0 and FAT32FilePath at Nothing, so anything reading them before
    ''' assignment gets those defaults.
    ''' </summary>
    Private prevUlAction As Integer
    Private FAT32Action As Integer
    Private FAT32FilePath As String
    ''' <summary>
    ''' ArrayList items come back as Object and need a cast before use.
    ''' </summary>
    Private lModulesList As New ArrayList
    ''' <summary>
    ''' Both lists are created together with the form instance, and an ArrayList accepts duplicates
    ''' and Nothing without complaint.
    ''' </summary>
    Private uModulesList As New ArrayList

End Class
