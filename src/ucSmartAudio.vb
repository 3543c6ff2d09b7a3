' A COM-visible Windows Forms user control that opens a separate audio form to play or record one
' file. Open and Save store the file name and mode in public fields, then AbrirTela builds a new
' FormAudio. It passes the form those values, a reference back to this control, a title with the
' version, the record-button visibility and a recording mode taken from ModoGravacao. The rest
' adapts the control to ActiveX hosts: COM registration, colours as OLE integers, focus and
' validation forwarding, and disposal when the window is destroyed. Version values are only set in
' Load, so a form opened before Load gets an empty version in its title.
Imports AudioSoundRecorder

<ComClass(ucSmartAudio.ClassId, ucSmartAudio.InterfaceId, ucSmartAudio.EventsId)> _
Public Class ucSmartAudio

    ''' <summary>
    ''' These three GUIDs feed the ComClass attribute and form the control's COM identity, so
    ''' changing any of them makes hosts registered with the old values stop finding the class or
    ''' its events.
    ''' </summary>
    Public Const ClassId As String = "a782fa89-3572-4044-8e09-9fc58d1a5ca9"
    Public Const InterfaceId As String = "0e26fbfd-08a2-413d-919b-5132232d7468"
    Public Const EventsId As String = "b82372ac-1cb6-4a14-a3dd-e4ba775bbe02"


#Region "Public Members"
    Enum eMode
        OPEN
        SAVE
    End Enum

    '------------------------------------------------------------------------------------------
    ' MEMBER VARIABLES
    '------------------------------------------------------------------------------------------
    Public m_sFileName As String
    Public m_mMode As eMode
    Public m_saveStatus As Boolean
    ''' <summary>
    ''' Prefix of the audio form's title, followed by " (v" plus Version plus ")".
    ''' </summary>
    Public LabelForm As String = "Gravação de Som"

    ''' <summary>
    ''' Replaced on every Open or Save, so PlaybackPause acts on the most recent form only and needs
    ''' Open or Save to have run first.
    ''' </summary>
    Private FrmAudio As FormAudio
#End Region

#Region "Interop Code"
    <System.Runtime.InteropServices.ComRegisterFunctionAttribute()> _
Private Shared Sub Register(ByVal t As Type)
        ' Invoked when the assembly is registered for COM; the work is delegated to
        ' ComRegistration.
        ComRegistration.RegisterControl(t)
    End Sub

    <System.Runtime.InteropServices.ComUnregisterFunctionAttribute()> _
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub
#End Region


#Region "Event Code"
    Event Click()
    Event DblClick()
    Event onSaveStatus(ByVal saveFile As Boolean)

    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub

    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick
        RaiseEvent DblClick()
    End Sub
    ''' <summary>
    ''' Public so that code holding this control, such as the form through its ucMain reference, can
    ''' raise onSaveStatus to the host.
    ''' </summary>
    Public Sub e_onSaveStatus(ByVal saveFile As Boolean)
        RaiseEvent onSaveStatus(saveFile)
    End Sub


#End Region

#Region "Control Overrideable Properties"
    Public Overloads Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    Public Overloads Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' COM hosts pass colours as OLE integers, so both directions convert through
    ''' ActiveXControlHelpers instead of exposing Color.
    ''' </summary>
    Public Overloads Property ForegroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Public Overloads Property BackgroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ''' <summary>
    ''' The getter always returns Nothing and the setter always clears the image, showing a message
    ''' only when a non-null image was given.
    ''' </summary>
    Public Overloads Overrides Property BackgroundImage() As System.Drawing.Image
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Drawing.Image)
            If Not value Is Nothing Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If

            'If you are using a PictureBox control, remember to set .SizeMode = PictureBox.Stretch 
            'if you want background images to resize when the control resizes, just like the BackgroundImageLayout property does.
            MyBase.BackgroundImage = Nothing
        End Set
    End Property
#End Region

#Region "Ctrl Vars"
    Private m_strUser As String
    ''' <summary>
    ''' Copied to BtnRec.Visible each time AbrirTela runs, so changing it later does not affect a
    ''' form that is already open.
    ''' </summary>
    Private m_boolRecButton As Boolean = True    'Valor Default para exeibição do botão de gravação quando clicar no botão smartaudio com F9
    Public Property ShowRecButton As Boolean
        Get
            Return m_boolRecButton
        End Get
        Set(value As Boolean)
            m_boolRecButton = value
        End Set
    End Property
    ''' <summary>
    ''' Read by AbrirTela: 2 checks miIniciar, 3 miInserir, 4 miSobrescrever, and any other value,
    ''' including the default 0, checks miContinuar.
    ''' </summary>
    Private m_ModoGravacao As Integer
    Public Property ModoGravacao As Integer
        Get
            Return m_ModoGravacao
        End Get
        Set(value As Integer)
            m_ModoGravacao = value
        End Set
    End Property

    Private m_FileDeleted As Boolean = False
    Public Property FileDeleted As Boolean
        Get
            Return m_FileDeleted
        End Get
        Set(value As Boolean)
            m_FileDeleted = value
        End Set
    End Property
    Private m_nBuildVersion As Integer
    ''' <summary>
    ''' Set to 13 by PerformVersion during Load; reads 0 before that.
    ''' </summary>
    Public ReadOnly Property BuildVersion As Integer
        Get
            Return m_nBuildVersion
        End Get
    End Property

    Private m_strVersion As String
    Public ReadOnly Property Version As String
        Get
            Return m_strVersion
        End Get
    End Property
#End Region


#Region "Eventos"
    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub
#End Region

    '------------------------------------------------------------------------------------------
    ' UserControl Events
    '------------------------------------------------------------------------------------------

    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' Runs the control-creation hook during construction rather than only when the handle is
        ' first created.
        OnCreateControl()
    End Sub

    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ' Each child added to this control gets ValidationHandler wired up, so focus leaving a
        ' child can trigger the control's own validation.
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub

    ''' <summary>
    ''' Returns early while focus is still inside the control; otherwise raises Leave, then
    ''' Validating, and if that is cancelled puts focus back on ActiveControl and skips Validated.
    ''' </summary>
    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        If ContainsFocus Then Return

        Me.OnLeave(e)

        If Me.CausesValidation Then
            Dim args As New System.ComponentModel.CancelEventArgs()

            Me.OnValidating(args)

            If args.Cancel AndAlso Not Me.ActiveControl Is Nothing Then
                Me.ActiveControl.Focus()
            Else
                Me.OnValidated(e)
            End If
        End If
    End Sub
    <Security.Permissions.SecurityPermission(Security.Permissions.SecurityAction.LinkDemand, Flags:=Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' WM_SETFOCUS raises Enter; a mouse button press reported through WM_PARENTNOTIFY raises
        ' Enter only if focus is not already inside; WM_DESTROY disposes once. Every message is
        ' still passed to the base WndProc afterwards.
        If m.Msg = WM_SETFOCUS Then
            OnEnter(New System.EventArgs)
        ElseIf m.Msg = WM_PARENTNOTIFY AndAlso (m.WParam.ToInt32 = WM_LBUTTONDOWN OrElse m.WParam.ToInt32 = WM_RBUTTONDOWN) Then
            If Not ContainsFocus Then
                OnEnter(New System.EventArgs)
            End If
        ElseIf m.Msg = WM_DESTROY Then
            ' The checks stop Dispose from being re-entered while disposal is already under way.
            If Not IsDisposed AndAlso Not Disposing Then
                Dispose()
            End If
        End If

        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Standard Win32 message identifiers compared in WndProc.
    ''' </summary>
    Private Const WM_SETFOCUS As Integer = &H7
    Private Const WM_PARENTNOTIFY As Integer = &H210
    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const WM_RBUTTONDOWN As Integer = &H204
    Private Const WM_DESTROY As Integer = &H2


    'Control Methods
    Public Sub PlaybackPause()
        FrmAudio.PlaybackPause()
    End Sub

    Public Sub Open(ByVal fileName As String, ByVal compactMode As Boolean)
        m_sFileName = fileName
        m_mMode = eMode.OPEN
        AbrirTela(compactMode)
    End Sub
    ''' <summary>
    ''' Save always opens the form in full mode.
    ''' </summary>
    Public Sub Save(ByVal fileName As String)
        m_sFileName = fileName
        m_mMode = eMode.SAVE
        AbrirTela(False)
    End Sub
    Private Sub AbrirTela(ByVal compactMode As Boolean)
        ' Each call creates a fresh form; the previous form is not closed here.
        FrmAudio = New FormAudio()
        With FrmAudio
            .fileName = m_sFileName
            .mode = m_mMode
            .ucMain = Me
            .compactMode = compactMode
            ' After Load this gives, for example, "Gravação de Som (v3.12)".
            .formTitle = Me.LabelForm & " (v" & Me.Version & ")"
            .BtnRec.Visible = m_boolRecButton
            Select Case m_ModoGravacao
                Case 2
                    .miContinuar.Checked = False
                    .miIniciar.Checked = True
                    .miInserir.Checked = False
                    .miSobrescrever.Checked = False
                Case 3
                    .miContinuar.Checked = False
                    .miIniciar.Checked = False
                    .miInserir.Checked = True
                    .miSobrescrever.Checked = False
                Case 4
                    .miContinuar.Checked = False
                    .miIniciar.Checked = False
                    .miInserir.Checked = False
                    .miSobrescrever.Checked = True
                Case Else
                    .miContinuar.Checked = True
                    .miIniciar.Checked = False
                    .miInserir.Checked = False
                    .miSobrescrever.Checked = False
            End Select
            .Show()
            ' Must follow Show, because Button.PerformClick raises Click only when the button can
            ' be selected, which needs it visible.
            If compactMode Then .BtnShowMode.PerformClick()
        End With
    End Sub

    Private Sub PerformVersion()
        ' These values appear in the form title and in the Version and BuildVersion properties.
        m_nBuildVersion = 13
        m_strVersion = "3.12"
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Button1 and Button2 use a fixed test path, with compact mode for opening.
        Open("C:\teste de audio.mp3", True)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Save("C:\teste de audio.mp3")
    End Sub

    Private Sub ucSmartAudio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' False hides the test buttons and list and shrinks the control to 81 by 15; true keeps
        ' them shown at designer size.
        Dim boolExibirPlayer As Boolean = False

        Button1.Visible = boolExibirPlayer
        Button2.Visible = boolExibirPlayer
        Button3.Visible = boolExibirPlayer
        Button4.Visible = boolExibirPlayer
        ListBox1.Visible = boolExibirPlayer

        If Not boolExibirPlayer Then
            Me.Width = 81
            Me.Height = 15
        End If

        ' The only place version values are set, so Version is Nothing until the control loads.
        PerformVersion()
    End Sub


    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        PlaybackPause()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.ListBox1.Items.Clear()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click


    End Sub
End Class
