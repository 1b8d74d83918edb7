' Partial, designer-side declaration of the main window, a Krypton-themed form that holds a data
' grid, MOTF direction and speed inputs, an offset text box, a drop button with a context menu for
' adding objects, image-scaling buttons and breadcrumb items. Dispose releases the designer's
' component container before handing over to the base form. The class also keeps a forced-close
' flag, a thread reference and a source tab page, and imports the Win32 key-state query so other
' parts of the form can poll the keyboard.
Imports DS4Core.DS4Core
Imports Strike.FormSerializer
Imports Strike.Enumeratori
Imports Strike.Config
Imports Strike.Socket_message
Imports Strike.ICO_ClipBordResults
Imports Strike.CMD_Imaging
Imports System.Threading
Imports System.Diagnostics
Imports ComponentFactory.Krypton.Toolkit
Imports System.Math

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_main
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container stays Nothing when the designer created no components, and when
        ' disposing is False the call comes from the finalizer, where managed objects must not be
        ' touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in both cases so the Krypton base form always gets to release its own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in other parts of this partial class bind to these controls,
    ''' and assigning a new instance to a field moves those handlers onto it.
    ''' </summary>
    Friend WithEvents KryptonDataGridView1 As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents Ora As ComponentFactory.Krypton.Toolkit.KryptonDataGridViewTextBoxColumn
    Friend WithEvents col_Interlock As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents com_DirezioneMOTF As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents btn_NewObj As ComponentFactory.Krypton.Toolkit.KryptonDropButton
    Friend WithEvents conMenu_AddObj As ComponentFactory.Krypton.Toolkit.KryptonContextMenu
    Friend WithEvents KryptonContextMenuItems3 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents conMenuItem_ObjStandard As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents conMenuItem_BigBMP As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents btn_ScalaDimPerc As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btn_ImmScalaDimDPI As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents chk_ImmBloccaProporzioniDPI As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents KryptonBreadCrumbItem1 As ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem
    Friend WithEvents KryptonBreadCrumbItem2 As ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem
    Friend WithEvents KryptonBreadCrumbItem4 As ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem
    Friend WithEvents KryptonBreadCrumbItem3 As ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem
    Friend WithEvents KryptonBreadCrumbItem5 As ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem
    Friend WithEvents KryptonBreadCrumbItem6 As ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem
    Friend WithEvents KryptonBreadCrumbItem8 As ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem
    Friend WithEvents KryptonBreadCrumbItem10 As ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem
    Friend WithEvents KryptonBreadCrumbItem7 As ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem
    Friend WithEvents KryptonBreadCrumbItem9 As ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem
    Friend WithEvents num_velocitaMOTF As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents txt_OffsetField As ComponentFactory.Krypton.Toolkit.KryptonTextBox

    ''' <summary>
    ''' Starts as False because Boolean fields default to False.
    ''' </summary>
    Private _forzaChiusuraForm As Boolean
    ''' <summary>
    ''' Holds Nothing until a thread is assigned, so code that uses it must check for that first.
    ''' </summary>
    Private thr_PulsantiRapidi As System.Threading.Thread

    '<<<<<-----TAB MANAGEMENT
    Private _SourceTabPage As TabPage

    ''' <summary>
    ''' A Declare statement is implicitly Shared, so this can be called without a form instance. It
    ''' reads the key's physical state at call time, whichever window has focus.
    ''' </summary>
    Public Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Integer) As Integer
End Class
