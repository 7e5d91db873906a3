' Declares the designer-generated half of the main window, a DotNetBar Office 2007 ribbon form
' that also implements the recipe editor event interface. It holds the component container
' released in Dispose, the ribbon, tab, button, check box, status label, label and timer fields of
' the form, and fields for the current user, a login level object and an OPC connection keeper.
Imports DORDANOR2000.Common
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports System.Runtime.InteropServices
Imports System.Threading
Imports DevComponents.DotNetBar
Imports ECS2000.OPCConnectionKeeper

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits DevComponents.DotNetBar.Office2007RibbonForm
    Implements InfRezeptEditorEvents

    'Form ersetzt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base form dispose even when releasing the component container
        ' throws, so the form's window handle and child controls are still freed.
        Try
            ' Components are released only on an explicit Dispose call, not during finalization,
            ' when other managed objects may already be gone; the Nothing check skips the call
            ' when no container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so that methods of this class can bind to these controls' events through
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents bi_ecs2000_rezepte_importieren As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents RibbonPanel5 As DevComponents.DotNetBar.RibbonPanel
    Friend WithEvents rib_sicherung As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents rti_sicherung As DevComponents.DotNetBar.RibbonTabItem
    Friend WithEvents bi_sprachen As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents sl_anwendung_modus_bez As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sl_anwendung_modus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RibbonPanel6 As DevComponents.DotNetBar.RibbonPanel
    Friend WithEvents rib_modus As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents rb_modus_rezeptverwaltung As DevComponents.DotNetBar.CheckBoxItem
    Friend WithEvents rti_modus As DevComponents.DotNetBar.RibbonTabItem
    Friend WithEvents rb_modus_offlinediffusion As DevComponents.DotNetBar.CheckBoxItem
    Friend WithEvents rb_modus_optipro As DevComponents.DotNetBar.CheckBoxItem
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler can touch the form's
    ''' controls directly.
    ''' </summary>
    Friend WithEvents tim_lesemodus As System.Windows.Forms.Timer
    Friend WithEvents bi_benutzer_main As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_user_login As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_user_logout As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents lb_bitte_anmelden As System.Windows.Forms.Label
    Friend WithEvents sl_user_pic As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sl_user As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents bi_drucken As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_werkstoffDB As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_rezept_speichern_unter As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_farbschema As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_farbschema_blau As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_farbschema_schwarz As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_farbschema_silber As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents bi_farbschema_vistaglass As DevComponents.DotNetBar.ButtonItem

#Region "Environment"

    'DORDANOR User Verwaltung
    Private m_DORDANOR_CurUserData As CalleBex.Type_CurrentUser
    ''' <summary>
    ''' m_CalleBex starts as Nothing, so any use of it must follow its assignment.
    ''' </summary>
    Private m_CalleBex As CalleBex.cLoginLevel

    'OPC Verwaltung
    Private m_OPCConnectionKeeper As OPCConnect

#End Region

End Class
