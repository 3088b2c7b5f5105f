' Defines a full-screen Windows Forms window built from paired buttons and check boxes, with a
' status text box, progress bar, timer, percentage and remaining-count labels, a scroll bar and
' two panels. The constructor first builds the controls through InitializeComponent. It then sets
' the enabled state of three button and check-box pairs from two global flags, stretches the form
' to the primary screen's working area, and calls ApplyYetkiKisit last. Because that call comes
' last, any enabled state it sets wins over the flag-based choice made before it.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports CommDev
Imports PRBCrypto
Imports System.Math
Imports CyneTec.LicManager


Partial Public Class frmGuncelle
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdDURDUR As System.Windows.Forms.Button
    Private bProses As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()


        ' The six controls are enabled only when glb_SiparisSecimi is 1 and glb_SipSevkOnlineSec
        ' is 0. For example, the values 1 and 1, or 0 and 0, both disable all six.
        If glb_SiparisSecimi = 1 And glb_SipSevkOnlineSec = 0 Then
            cmdSipSevkIndir.Enabled = True
            chkSiparisSevk.Enabled = True
            cmdVerilenSiparisIndir.Enabled = True
            chkVerilenSiparis.Enabled = True
            cmdDepolarArasiSiparisIndir.Enabled = True
            chkDepolarArasiSiparis.Enabled = True
        Else
            cmdSipSevkIndir.Enabled = False
            chkSiparisSevk.Enabled = False
            cmdVerilenSiparisIndir.Enabled = False
            chkVerilenSiparis.Enabled = False
            cmdDepolarArasiSiparisIndir.Enabled = False
            chkDepolarArasiSiparis.Enabled = False
        End If

        ' Only the size is set here, not the location. The working area leaves out the taskbar, so
        ' the form fills the usable screen.
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height

        ' This runs after the controls exist and after the enable choice above. Moving it earlier
        ' would let the flag block overwrite whatever it sets.
        ApplyYetkiKisit()


    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' This only forwards to the base form. No component container is released here.
        MyBase.Dispose(disposing)
    End Sub


    ''' <summary>
    ''' Because these fields are declared WithEvents, handler methods in the partial class can bind
    ''' to the controls' events with Handles clauses.
    ''' </summary>
    Friend WithEvents cmdKapat As System.Windows.Forms.Button
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblPercent As System.Windows.Forms.Label
    Friend WithEvents cmdSeciliOlanlariIndir As System.Windows.Forms.Button
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents chkSiparisSevk As System.Windows.Forms.CheckBox
    Friend WithEvents chkRootIndir As System.Windows.Forms.CheckBox
    Friend WithEvents chkStokBakiye As System.Windows.Forms.CheckBox
    Friend WithEvents cmdCariRiskBakiyeIndir As System.Windows.Forms.Button
    Friend WithEvents chkDovizKur As System.Windows.Forms.CheckBox
    Friend WithEvents chkCariRiskBakiyeleri As System.Windows.Forms.CheckBox
    Friend WithEvents chkKartlar As System.Windows.Forms.CheckBox
    Friend WithEvents optDegisenKartlar As System.Windows.Forms.RadioButton
    Friend WithEvents chkCariBakiyeler As System.Windows.Forms.CheckBox
    Friend WithEvents cmdRootIndir As System.Windows.Forms.Button
    Friend WithEvents cmdSipSevkIndir As System.Windows.Forms.Button
    Friend WithEvents cmdDovizKuru As System.Windows.Forms.Button
    Friend WithEvents cmdStokBakiyeleriIndir As System.Windows.Forms.Button
    Friend WithEvents cmdCariBakiyeleriIndir As System.Windows.Forms.Button
    Friend WithEvents cmdKartlariIndir As System.Windows.Forms.Button
    Friend WithEvents chkVerilenSiparis As System.Windows.Forms.CheckBox
    Friend WithEvents cmdVerilenSiparisIndir As System.Windows.Forms.Button
    Friend WithEvents chkDepolarArasiSiparis As System.Windows.Forms.CheckBox
    Friend WithEvents cmdDepolarArasiSiparisIndir As System.Windows.Forms.Button
    Friend WithEvents chkDBCompact As System.Windows.Forms.CheckBox
    Friend WithEvents cmdDBCompact As System.Windows.Forms.Button
    Friend WithEvents cmdTumKartBilgileriniIndir As System.Windows.Forms.Button
    Friend WithEvents chkRoute As System.Windows.Forms.CheckBox
    Friend WithEvents cmdRouteIndir As System.Windows.Forms.Button
    Friend WithEvents cmdCariHesapHareketleriIndir As System.Windows.Forms.Button
    Friend WithEvents lblKalan As System.Windows.Forms.Label
    Friend WithEvents chkStokDepoTanitimKartlari As System.Windows.Forms.CheckBox
End Class
