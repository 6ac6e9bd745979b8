' Designer-side partial of a Windows Forms form that disposes its component container, then the
' base form, and declares three menu items, a DeviceManifest field and three unsigned default
' values.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_dsmEdit
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Because this is in Finally, the base form is still disposed even when disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cnt_FileEntry_Recmod_currModule As ToolStripMenuItem
    Friend WithEvents cnt_FileEntry_Recmod_AddModule As ToolStripMenuItem
    Friend WithEvents cnt_FileEntry_Recmod_AddAllModules As ToolStripMenuItem

    Private DSMData As DeviceManifest
    ''' <summary>
    ''' These defaults are zero until assigned.
    ''' </summary>
    Private DefaultCPUType As UInt32
    Private DefaultOSVer As UInt32
    Private DefaultPlatfId As UInt32
End Class
