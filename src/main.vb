Option Explicit On
Imports System.Threading
Imports System.IO.Ports
Imports System.Timers
Imports System.Media
Imports System.Security.Permissions
Imports System
Imports System.Diagnostics
Imports AxTeeChart.TChartConstants
Imports VB = Microsoft.VisualBasic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class main
    Inherits System.Windows.Forms.Form

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These controls are declared WithEvents, so an event handler declared with Handles on one of
    ''' these fields stays attached when a new control is assigned to that field. Each field is
    ''' Nothing until InitializeComponent runs in the constructor.
    ''' </summary>
    Friend WithEvents gboxCalibration As System.Windows.Forms.GroupBox
    Friend WithEvents txtTherGain As System.Windows.Forms.TextBox
    Friend WithEvents txtTherOffset As System.Windows.Forms.TextBox
    Friend WithEvents lblTSG As System.Windows.Forms.Label
    Friend WithEvents lblTOZ As System.Windows.Forms.Label
    Friend WithEvents gboxThermCalib As System.Windows.Forms.GroupBox
    Friend WithEvents gboxEnvirCalib As System.Windows.Forms.GroupBox
    Friend WithEvents lblEOZ As System.Windows.Forms.Label
    Friend WithEvents txtEnviGain As System.Windows.Forms.TextBox
    Friend WithEvents lblESG As System.Windows.Forms.Label
    Friend WithEvents txtEnviOffset As System.Windows.Forms.TextBox
    Friend WithEvents gboxSelectLanguage As System.Windows.Forms.GroupBox
    Friend WithEvents cboLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents nudRecord As System.Windows.Forms.NumericUpDown
    Friend WithEvents gboxRecInteval As System.Windows.Forms.GroupBox
    Friend WithEvents gboxRecordFile As System.Windows.Forms.GroupBox
    Friend WithEvents gboxLogMode As System.Windows.Forms.GroupBox
    Friend WithEvents rabLogManual As System.Windows.Forms.RadioButton
    Friend WithEvents rabLogAuto As System.Windows.Forms.RadioButton
    Friend WithEvents rabRecordStop As System.Windows.Forms.RadioButton
    Friend WithEvents rabRecordFile As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' These four are DataGridView column objects, not controls. The field named timer is a grid
    ''' column and has nothing to do with the System.Timers types imported above.
    ''' </summary>
    Friend WithEvents No As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents timer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Temp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents note As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents gbMail As System.Windows.Forms.GroupBox
    Friend WithEvents btnSaveSetting As System.Windows.Forms.Button
    Friend WithEvents gboxRatio As System.Windows.Forms.GroupBox
    Friend WithEvents labSendRatio As System.Windows.Forms.Label
    Friend WithEvents gbSendConition As System.Windows.Forms.GroupBox
    Friend WithEvents rabSendAlarm As System.Windows.Forms.RadioButton
    Friend WithEvents rabSendserial As System.Windows.Forms.RadioButton
    Friend WithEvents gbSendMailC As System.Windows.Forms.GroupBox
    Friend WithEvents lblSendMailPass As System.Windows.Forms.Label
    Friend WithEvents lblSendMail As System.Windows.Forms.Label
    Friend WithEvents lblMailSendEmail As System.Windows.Forms.Label
    Friend WithEvents lblMailHost As System.Windows.Forms.Label
    Friend WithEvents TBpassword As System.Windows.Forms.TextBox
    Friend WithEvents TBname As System.Windows.Forms.TextBox
    Friend WithEvents TBemail As System.Windows.Forms.TextBox
    Friend WithEvents TBhost As System.Windows.Forms.TextBox
    Friend WithEvents gbReciveMail As System.Windows.Forms.GroupBox
    Friend WithEvents TBreceiveEmail As System.Windows.Forms.TextBox
    Friend WithEvents gbSendMailInterval As System.Windows.Forms.GroupBox
    Friend WithEvents nudEmail As System.Windows.Forms.NumericUpDown
    Friend WithEvents gbMailState As System.Windows.Forms.GroupBox
    Friend WithEvents rabEmailStop As System.Windows.Forms.RadioButton
    Friend WithEvents rabEmailSend As System.Windows.Forms.RadioButton
    Friend WithEvents txtEExePath As System.Windows.Forms.TextBox
    Friend WithEvents txtEWavPath As System.Windows.Forms.TextBox
    Friend WithEvents chkEAExe As System.Windows.Forms.CheckBox
    Friend WithEvents chkEASound As System.Windows.Forms.CheckBox
    Friend WithEvents txtTExePath As System.Windows.Forms.TextBox
    Friend WithEvents txtTWavPath As System.Windows.Forms.TextBox
    Friend WithEvents chkTAExe As System.Windows.Forms.CheckBox
    Friend WithEvents chkTASound As System.Windows.Forms.CheckBox
    Friend WithEvents btnEExeBro As System.Windows.Forms.Button
    Friend WithEvents btnEWavBro As System.Windows.Forms.Button
    Friend WithEvents btnTExeBro As System.Windows.Forms.Button
    Friend WithEvents btnTWavBro As System.Windows.Forms.Button
    Friend WithEvents lblEExePath As System.Windows.Forms.Label
    Friend WithEvents lblEWavPath As System.Windows.Forms.Label
    Friend WithEvents lblTExePath As System.Windows.Forms.Label
    Friend WithEvents lblTWavPath As System.Windows.Forms.Label
    Friend WithEvents btnSaveDir As System.Windows.Forms.Button
    Friend WithEvents lblSavePath As System.Windows.Forms.Label
    Friend WithEvents txtSaveDir As System.Windows.Forms.TextBox

    ''' <summary>
    ''' It has no As clause, so it is typed Object and any value it holds is used late bound.
    ''' Because it is Shared, every instance of main and every other class see the same value
    ''' through main.tempEnvir.
    ''' </summary>
    Public Shared tempEnvir
    Public Shared zhongEng As String
    Public Shared Obj As Byte

    Private isFormLoadOver As Boolean = False
    ''' <summary>
    ''' Like the other Shared fields here, this is one value for the whole program, not one per form
    ''' instance. A Long starts at 0 until it is assigned.
    ''' </summary>
    Public Shared ListNo As Long
    ''' <summary>
    ''' A class-level Dim is Private. This flag and the other Booleans below keep their initial
    ''' values until assigned, and a Boolean with no initializer starts as False.
    ''' </summary>
    Dim firstRead As Boolean = True
    Dim lastTemp As Double
    Dim lastEnvir As Double
    Dim timeCount As Integer = 0
    Dim SendMailFailedForColor As Boolean = True
    ''' <summary>
    ''' These four Double bounds stay at 0 until something assigns them. A check against them before
    ''' that point compares with 0.
    ''' </summary>
    Dim therUpper As Double
    Dim therLower As Double
    Dim enviUpper As Double
    Dim enviLower As Double
    Public Shared MaxMin As Byte
    Public ListCurve As Long = 0
    ''' <summary>
    ''' Option Infer applies only to local variables, not fields. With no As clause, this field is
    ''' an Object holding a boxed Boolean, and any test on it is late bound.
    ''' </summary>
    Dim writeFileflag = True
    ''' <summary>
    ''' This is a Shared String, so it is Nothing, not an empty string, until it is assigned.
    ''' </summary>
    Public Shared CHic As String
    Public RecordTimeInterval As Integer
    Dim recordTimeCount As Integer = 0
    Dim firstReadValue As Boolean = False
    Dim firstData As Boolean = False
    Dim firstThreadRead As Boolean = True
    Dim threadFlag As Boolean = True
    ''' <summary>
    ''' Set by threadRead when the device's raw reading is 1023.75, its mark for an open
    ''' thermocouple, before smoothing and calibration change that value.
    ''' </summary>
    Dim openThermocouple As Boolean = False
    ''' <summary>
    ''' The Hashtable is non-generic, so its keys and values are Object and must be cast back when
    ''' read. A new table is created with each form instance.
    ''' </summary>
    Private htShowText As New Hashtable

#Region "TH1000"
    ''' <summary>
    ''' This field is public and per instance, not Shared like the fields above, and as an Integer
    ''' it starts at 0.
    ''' </summary>
    Public openPortName As Integer
#End Region

    ''' <summary>
    ''' InitializeComponent must stay the first call in the constructor. The control fields above
    ''' are Nothing until it creates them, so any setup placed before it would dereference null
    ''' references.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only when Dispose is called explicitly. On the finalizer path it is
        ' False, and the component container is left alone because its members may already have
        ' been finalized. components can also be Nothing when no designer component needed a
        ' container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whatever the value of disposing, so the Form's own cleanup always
        ' happens, on either path.
        MyBase.Dispose(disposing)
    End Sub

End Class
