' Declares the main form's designer partial class, whose constructor builds the controls and whose
' Dispose releases the designer component container. Its fields hold list column headers, calendar
' toolbar buttons, menu items and the helper objects the form works through. Field initializers
' run in declaration order before the constructor body, so every helper is built and handed this
' form before InitializeComponent creates any control.
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class f_main
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if releasing the components throws.
        Try
            ' Managed components are released only on an explicit Dispose call (disposing True),
            ' not from the finalizer. The container stays Nothing when the designer added no
            ' components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cm_cre As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Four headers each for the local and rem lists: name, day, size and type.
    ''' </summary>
    Friend WithEvents local_name As System.Windows.Forms.ColumnHeader
    Friend WithEvents local_day As System.Windows.Forms.ColumnHeader
    Friend WithEvents local_size As System.Windows.Forms.ColumnHeader
    Friend WithEvents local_type As System.Windows.Forms.ColumnHeader
    Friend WithEvents rem_name As System.Windows.Forms.ColumnHeader
    Friend WithEvents rem_day As System.Windows.Forms.ColumnHeader
    Friend WithEvents rem_size As System.Windows.Forms.ColumnHeader
    Friend WithEvents rem_type As System.Windows.Forms.ColumnHeader
    Friend WithEvents tsm_help_verChack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cm_copyFullPath As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts_autoftp_manag_cale As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents bt_decrDay As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents bt_incrDay As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bt_today As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bt_disp_oneDayry As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bt_disp_weekry As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bt_monthry As System.Windows.Forms.ToolStripButton
    Friend WithEvents dtp_ditDay As System.Windows.Forms.DateTimePicker
    Friend WithEvents bt_stratUpGide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsm_autoftp_calrederManag As System.Windows.Forms.ToolStripMenuItem

    Public f_scheManagerWindow As f_scheManager
    ''' <summary>
    ''' WithEvents lets Handles clauses on this form bind to these objects' events. Because
    ''' initializers run before InitializeComponent, helper constructors receive a form whose
    ''' controls are still Nothing.
    ''' </summary>
    Public WithEvents ROOTDATE As New cl_rootData(Me)
    Public WithEvents cli_con As New cl_con(Me)
    Public WithEvents cli_trf As New cl_trf(Me)
    Public WithEvents cli_ope As New cl_ope(Me)
    Public WithEvents cli_bookmaerk As New cl_bookMaerk(Me)
    ''' <summary>
    ''' This relies on ROOTDATE and cli_con being declared above it. Moving either of them below
    ''' this line would pass Nothing here, and the same holds for the later lines that take ROOTDATE
    ''' or cli_autoftp.
    ''' </summary>
    Public WithEvents cli_autoftp As New cl_autoftp(Me, Me.ROOTDATE, Me.cli_con)
    Public WithEvents cli_setting As New cl_setting(Me, Me.ROOTDATE)
    Public WithEvents cli_help As New cl_help(Me)
    Public WithEvents cli_status As New cl_status(Me)
    Private _tsmToTs As New Hashtable
    Private fi_calManag As New f_calendarManag(Me)
    Private _isInitiald As Boolean = False
    Public _visMode As e_visMode = e_visMode.FTP
    Public _calSafeFlag As Boolean = False
    Public _isNonUpdateCont As Boolean = False
    Public fi_startUpGide As New f_stertUpGide()
    Public _dispModeChangingFlag As Boolean = False
    Private fileNameTmpForLv As String = ""
    Private tb_remDirYokusei As Boolean = False
    ''' <summary>
    ''' The display mode starts at 月 (month).
    ''' </summary>
    Public _selectDispMode As e_dipMode = e_dipMode.月
    Public dg_calender As New dg_culender(Me, Me.ROOTDATE, Me.cli_autoftp)
    Public _ditFrom As New f_scheFrotWindow(Me, Me.ROOTDATE, Me.cli_autoftp)
    ''' <summary>
    ''' Declared without New, so it stays Nothing until something assigns it, and callers must check
    ''' it before use.
    ''' </summary>
    Public _remDirWindow As f_kobetu_selectDir

End Class
