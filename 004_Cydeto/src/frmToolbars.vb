Imports K3LocalReadTheWebHost.net.k3localreadthewebhost

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmToolbars
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents _cmdLeft_0 As System.Windows.Forms.Button
	Friend WithEvents _cmdRight_0 As System.Windows.Forms.Button
	Friend WithEvents _cmdRight_1 As System.Windows.Forms.Button
	Friend WithEvents _cmdLeft_1 As System.Windows.Forms.Button
	Friend WithEvents _cmdRight_2 As System.Windows.Forms.Button
	Friend WithEvents _cmdLeft_2 As System.Windows.Forms.Button
	Friend WithEvents _cmdRight_3 As System.Windows.Forms.Button
	Friend WithEvents _cmdLeft_3 As System.Windows.Forms.Button
#End Region
	' Has form been initilaized to a reinitilization can take place when view changes
	Dim bInitializingView As Boolean
	' LastViewIndex records the current view so when swapping toolbar keystrokes can be saved.
	Dim LastViewIndex As Short
	' Set the alerady activated falg to true when activated for the first time only
	Dim bAlreadyActivated As Boolean

	'Array used for highlighting buttons on the dialog
	Dim SelectedActiveButton As ToolStripButton
	''' <summary>
	''' Despite the comment above, this is a single button reference, not an array. Together with
	''' SelectedActiveButton it holds at most one highlighted button in the active strip and one in
	''' the inactive strip.
	''' </summary>
	Dim SelectedInactiveButton As ToolStripButton

	''' <summary>
	''' This flag is separate from bInitializingView, and neither one sets the other. Both are
	''' Booleans that start as False until code sets them.
	''' </summary>
	Dim IsInitializing As Boolean
	' Moving left or right for dynaimic controls
	Const MOVE_LEFT As Short = 0
	Const MOVE_RIGHT As Short = 1
	' Control variables for the two toolbar HL's
	Dim tempTB1HLChangeMostRecently As Boolean
	' Array that contains old K3 highlight info
	' Control arrays

	''' <summary>
	''' Only tabs 0 and 1 declare a separator picture box: _pbSep0_0 belongs to tab 0 and _pbSep1_0
	''' to tab 1. The digit after Sep is the tab; the trailing _0 is not a second separator of one
	''' tab.
	''' </summary>
	Dim arrPBSep0() As PictureBox
	Dim arrPBSep1() As PictureBox
End Class
