' Declares the fields of a configuration form built on the Krypton toolkit's form class. Most are
' numeric inputs, check boxes, labels and group boxes, plus an input-mapping grid and a save
' button. Each control is declared WithEvents, so Handles clauses can bind to its events. Besides
' the designer's components container, the only other state is a DS4Core instance and a Thread
' reference.
Imports System.Threading
Imports System.ComponentModel
Imports DS4Core
Imports ComponentFactory.Krypton.Toolkit

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_Conf
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents num_AreaLavoroXY As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The delay and default-value inputs are KryptonNumericUpDown controls, so each value stays
    ''' between the control's Minimum and Maximum.
    ''' </summary>
    Friend WithEvents num_jumpDelay As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents KryptonLabel52 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents num_markDelay As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents KryptonLabel53 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents num_PeriodoDefault As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents KryptonLabel54 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel55 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents num_PotenzaDefault As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents KryptonLabel56 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents num_polyDelay As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents chk_variPolyDelay As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents num_variJumpDelay As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents KryptonLabel57 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents num_variJumpLength As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents KryptonLabel58 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents KryptonLabel59 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents num_Rotazione As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents chk_AbilitaInterlock As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    ''' <summary>
    ''' The four numbered interlock boxes are declared out of numeric order; the order of field
    ''' declarations has no effect on layout or behaviour.
    ''' </summary>
    Friend WithEvents chk_Interlock4 As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chk_Interlock1 As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chk_Interlock3 As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chk_Interlock2 As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents KryptonHeader6 As ComponentFactory.Krypton.Toolkit.KryptonHeader
    ''' <summary>
    ''' The grid pairs a plain text column (col_Segnale) with a combo box column (col_Funzione), so
    ''' the second column's cell values are picked from that column's item list.
    ''' </summary>
    Friend WithEvents list_MapInput As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents col_Segnale As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Funzione As ComponentFactory.Krypton.Toolkit.KryptonDataGridViewComboBoxColumn
    ''' <summary>
    ''' The three gain inputs are declared in X, Z, Y order, which does not affect how they are
    ''' used.
    ''' </summary>
    Friend WithEvents num_guadagnoX As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents num_guadagnoZ As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents num_guadagnoY As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents KryptonLabel60 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel61 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents num_PipelineDelay As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents btn_Salva As ComponentFactory.Krypton.Toolkit.KryptonButton

    ''' <summary>
    ''' Dim at class level makes this a Private field; it stays Nothing until assigned.
    ''' </summary>
    Dim _laser As DS4Core.DS4Core
    ''' <summary>
    ''' Holds a thread reference only; it is Nothing until a Thread is created and assigned.
    ''' </summary>
    Dim _thr_RefreshIO As Threading.Thread

End Class
