Imports Model

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMain
    Inherits Sunny.UI.UIForm

    ''' <summary>
    ''' Class-level Dim fields are Private to FrmMain and lack WithEvents, so no Handles clause can
    ''' target them; any events from them must be hooked with AddHandler.
    ''' </summary>
    Dim Nativehlp As NativeHelper
    ''' <summary>
    ''' Reference-type fields such as these lists start as Nothing and stay so until assigned, so
    ''' they must be created before any Add or enumeration.
    ''' </summary>
    Dim DataList As List(Of DataInfo)
    Dim P2Phlp As P2PHelper
    Dim _kefuurl As String
    Dim _recharurl As List(Of RecharInfo)
    ''' <summary>
    ''' Until assigned, this Date holds Date.MinValue (midnight, 1 January 0001), and the Integer
    ''' below holds 0.
    ''' </summary>
    Dim _outtime As Date
    Dim _outtimetip As Integer
    Dim RecharList As List(Of RecharInfo)

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As Sunny.UI.UILabel
    Friend WithEvents Label19 As Sunny.UI.UILabel
    Friend WithEvents Label20 As Sunny.UI.UILabel
    Friend WithEvents btnConfig As Sunny.UI.UISymbolButton
    Friend WithEvents cmsConfig As Sunny.UI.UIContextMenuStrip
    Friend WithEvents UiTitlePanel1 As Sunny.UI.UITitlePanel
    Friend WithEvents UiGroupBox2 As Sunny.UI.UIGroupBox
    Friend WithEvents btnRechar As Sunny.UI.UISymbolButton
    Friend WithEvents btnKefu As Sunny.UI.UISymbolButton
    Friend WithEvents cmsRich As Sunny.UI.UIContextMenuStrip
    Friend WithEvents cmsTaskBar As Sunny.UI.UIContextMenuStrip
    Friend WithEvents txtRemoteID As Sunny.UI.UIComboBox
    Friend WithEvents tsmStyle As ToolStripMenuItem
    Friend WithEvents cmsRechar As Sunny.UI.UIContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents txtModeInfo As Sunny.UI.UILabel
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tsmHelp As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents tsmExport As ToolStripMenuItem
    Friend WithEvents dgv As DataGridView
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents tsmAbout As ToolStripMenuItem
    Friend WithEvents btnOpenHelper As Sunny.UI.UISymbolButton
    Friend WithEvents btnTools As Sunny.UI.UISymbolButton
    Friend WithEvents cmsTools As Sunny.UI.UIContextMenuStrip
    Friend WithEvents tslCalc As ToolStripMenuItem
    Friend WithEvents tsmDeviceMgn As ToolStripMenuItem
    Friend WithEvents tsmHelper As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents tsmCloseDriverSign As ToolStripMenuItem
    Friend WithEvents tsmOpenDriverSign As ToolStripMenuItem
    Friend WithEvents tsmQustion As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
End Class
