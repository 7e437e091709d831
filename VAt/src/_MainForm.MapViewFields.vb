' Part of the main form class that declares its WithEvents control fields (text boxes, labels,
' radio buttons, check boxes, a button and data grid columns), an Integer enum for a worker's sync
' state, and a private structure laid out sequentially for interop.
Option Explicit On
Option Strict On
Option Infer Off

Imports VAt.CommonTool
Imports VAt.CommonTool.CommonMethods
Imports VAt.CommonTool.CommonConstants

Imports System.IO.Ports
Imports System.Threading.Thread
Imports System.Security
Imports System.Security.AccessControl
Imports System.Runtime.InteropServices


Imports Microsoft.Web.WebView2.Core
Imports System.Collections.Concurrent
Partial Public Class _MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because these fields are WithEvents, any Handles clauses elsewhere in the class stay
    ''' attached to whatever control the field currently holds, so assigning a new control to a
    ''' field moves its handlers to that control.
    ''' </summary>
    Friend WithEvents TextBox_FullScaleLavel As ModifiedTextBox
    Friend WithEvents TextBox_NowZoomlevel_now As ModifiedTextBox
    Friend WithEvents Label60 As Label
    Friend WithEvents Label48 As Label
    Friend WithEvents TextBox_X_NE As ModifiedTextBox
    Friend WithEvents TextBox_Y_NE As ModifiedTextBox
    Friend WithEvents TextBox_X_SW As ModifiedTextBox
    Friend WithEvents Label61 As Label
    Friend WithEvents TextBox_Y_SW As ModifiedTextBox
    Friend WithEvents Label66 As Label
    Friend WithEvents Label67 As Label
    Friend WithEvents Label68 As Label
    Friend WithEvents Label69 As Label
    Friend WithEvents Label70 As Label
    Friend WithEvents TextBox_kousoukyoriY As ModifiedTextBox
    Friend WithEvents TextBox_kousoukyoriX As ModifiedTextBox
    Friend WithEvents Label71 As Label
    Friend WithEvents TextBox_canvasScale As ModifiedTextBox
    Friend WithEvents Label72 As Label
    Friend WithEvents Label84 As Label
    Friend WithEvents Label75 As Label
    Friend WithEvents Label74 As Label
    Friend WithEvents Label73 As Label
    ''' <summary>
    ''' These four are plain TextBox fields, not ModifiedTextBox, so members that only
    ''' ModifiedTextBox has cannot be used on them.
    ''' </summary>
    Friend WithEvents TextBox_ZoomY As TextBox
    Friend WithEvents TextBox_ZoomX As TextBox
    Friend WithEvents TextBox_baseY As TextBox
    Friend WithEvents TextBox_BaseX As TextBox
    Friend WithEvents Label85 As Label
    Friend WithEvents Button_WR2 As Button
    Friend WithEvents CheckBoxRTK_BTcombo As CheckBox
    Friend WithEvents RadioButton_SW_Mag As RadioButton
    ''' <summary>
    ''' Holding the grid columns as fields lets code refer to a column by name instead of by index,
    ''' so reordering the columns does not change which one the code reaches.
    ''' </summary>
    Friend WithEvents CheckBoxColumn_BatchSelect As DataGridViewCheckBoxColumn
    Friend WithEvents TextBoxColumn_FileName As DataGridViewTextBoxColumn
    Friend WithEvents TextBoxColumn_Size As DataGridViewTextBoxColumn
    Friend WithEvents TextBoxColumn_Mode As DataGridViewTextBoxColumn
    Friend WithEvents TextBoxColumn_FolderPath As DataGridViewTextBoxColumn
    Friend WithEvents TextBoxColumn_Item As DataGridViewTextBoxColumn
    Friend WithEvents TextBoxColumn_Info As DataGridViewTextBoxColumn
    Friend WithEvents RadioButton_SW_28 As RadioButton
    Friend WithEvents RadioButtonDrawVTG As RadioButton
    Friend WithEvents RadioButton_Settings_Reference_OuterVTG As RadioButton
    Friend WithEvents RadioButton_Settings_Reference_OuterGGA As RadioButton
    Friend WithEvents CheckMain_NegativeCut As CheckBox

    ''' <summary>
    ''' The values are numbered implicitly in declaration order (Stoping = 0, Working = 1, StopWork
    ''' = 2), so inserting or reordering members changes any stored or compared integers.
    ''' </summary>
    Public Enum WorkerSyncModeType As Integer
        Stoping
        Working
        StopWork
    End Enum

    ''' <summary>
    ''' Sequential layout keeps the two fields in declared order when marshaled; with two 8-byte
    ''' Long fields the structure is 16 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure LARGE_INTEGER
        Public lowpart As Long
        Public highpart As Long
    End Structure


End Class
