#Region "Imports"

Imports Microsoft.VisualBasic.FileIO
Imports System.ComponentModel
Imports System.Reflection
Imports System.Resources
Imports vCardOrganizer.vCardDAL

#End Region

Module mdlMain
    ''' <summary>
    ''' Shared lookup for GetStrValue, both MessageBox overloads and LoadResString. GetString
    ''' returns Nothing for an unknown name.
    ''' </summary>
    Private rm As New ResourceManager("vCo8.Resources", [Assembly].GetExecutingAssembly())
    Private ContactIcon As Icon
    Private GroupIcon As Icon
    Private ErrorIcon As Icon

    ''' <summary>
    ''' Evaluated once, when the module is initialized before Main's body runs. SkypePath therefore
    ''' keeps that first value, unlike SkypeEnable and GetDirectionsEnable, which read Options on
    ''' each access.
    ''' </summary>
    Private _SkypePath As String = Options.SkypePath()

    ReadOnly Property SkypePath() As String
        Get
            Return _SkypePath
        End Get
    End Property

    ReadOnly Property SkypeEnable() As Boolean
        Get
            Return Options.SkypeCalls
        End Get
    End Property

    ReadOnly Property GetDirectionsEnable() As Boolean
        Get
            Return Options.GetDirections
        End Get
    End Property

    Public Function CreatefrmCardView(ByVal itm As vCardStream, Optional ByVal vCardIndex As Integer = 0) As frmDataView
        ' An empty file shows an error and returns Nothing, so every caller must check for Nothing
        ' before showing the form.
        If itm.vCardCollection.Count = 0 Then
            MessageBox("msgEmptyFile", "mbcaption.Error", MessageBoxButtons.OK, MessageBoxIcon.Error, itm.FileInfo.Name)
            Return Nothing
        Else
            Dim frmvCard As New frmDataView(itm, vCardIndex)
            ' The icon is chosen in this order: a stream error gives the error icon, more than one
            ' card gives the group icon, and exactly one card with vCardError 0 gives the contact
            ' icon. A single card that has an error falls through to the error icon.
            If itm.StreamError > 0 Then
                frmvCard.Icon = ErrorIcon
            ElseIf itm.vCardCollection.Count > 1 Then
                frmvCard.Icon = GroupIcon
            ElseIf (itm.vCardCollection.Count = 1) AndAlso (itm.vCardCollection(0).vCardError = (0)) Then
                frmvCard.Icon = ContactIcon
            Else
                frmvCard.Icon = ErrorIcon
            End If
            ' IIf evaluates both branches, so the template title is looked up even when the file
            ' name is used.
            frmvCard.Text = IIf(Options.newtemplate.FullName = itm.FileInfo.FullName, GetStrValue("frmDataView.newTemplate.Text"), itm.FileInfo.Name)
            Return frmvCard
        End If
    End Function

    Private Function LoadIcon(ByVal FileName As String) As Icon
        Dim ResourceClass As System.Type = GetType(vCardOrganizer.frmDataView)
        ' The Type overload scopes the resource name to frmDataView's namespace. A missing
        ' resource gives Nothing rather than an exception.
        Dim ResourceStream As System.IO.Stream = ResourceClass.Module.Assembly.GetManifestResourceStream(ResourceClass, FileName)
        If ResourceStream IsNot Nothing Then
            Dim tmpIcon As New Icon(ResourceStream)
            ResourceStream.Close()
            Return tmpIcon
        Else : Return Nothing
        End If
    End Function


    <STAThread()> _
    Public Sub Main(ByVal args() As String)
        '--- sets the look and feel
        Application.EnableVisualStyles()
        ' The icons must be set before any form is created, because CreatefrmCardView assigns
        ' them.
        ContactIcon = LoadIcon("ARR")
        GroupIcon = LoadIcon("ENT")
        ErrorIcon = SystemIcons.Error

        ' Options are loaded before the arguments are handled, since CreatefrmCardView and
        ' workFolder depend on them.
        Options.LoadOptions()

        ' A single argument naming an existing file opens just that card viewer. Anything else
        ' opens the main window, and a single directory argument becomes the work folder.
        If (args.Length = 1) AndAlso (System.IO.File.Exists(args(0))) Then
            Dim frmvCard = CreatefrmCardView(New vCardStream(args(0)), 0)
            If frmvCard IsNot Nothing Then frmvCard.ShowDialog()
        Else
            Dim frmMainVar As New frmMain
            Dim ver As System.Version = Assembly.GetExecutingAssembly().GetName().Version
            frmMainVar.Text = frmMainVar.Text & " v." & ver.Major & "." & ver.Minor
            If (args.Length = 1) AndAlso (System.IO.Directory.Exists(args(0))) Then
                Options.workFolder = New System.IO.DirectoryInfo(args(0))
                frmMainVar.Text = frmMainVar.Text & ": " & Options.workFolder.FullName & " - INDEXING work folder. Please wait..."
            End If
            frmMainVar.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Only keys starting with "mb" are looked up, and they are not formatted. The caption is
    ''' formatted with no arguments, and the default Icon of Nothing means MessageBoxIcon.None.
    ''' </summary>
    Public Function MessageBox(ByVal strValue As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, Optional ByVal Icon As MessageBoxIcon = Nothing) As DialogResult
        Dim text As String
        If strValue.StartsWith("mb") Then
            text = rm.GetString(strValue)
        Else
            text = strValue
        End If

        If caption.StartsWith("mb") Then caption = GetStrValue(caption)

        Return System.Windows.Forms.MessageBox.Show(text, caption, buttons, Icon)
    End Function

    Public Function MessageBox(ByVal strValue As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal Icon As MessageBoxIcon, ByVal ParamArray parameterValues() As Object) As DialogResult
        Dim text As String
        ' Keys starting with "mb" or "msg" are formatted with the parameters. Any other text is
        ' itself used as the format string, so stray braces in it throw.
        If strValue.StartsWith("mb") OrElse strValue.StartsWith("msg") Then
            text = GetStrValue(strValue, parameterValues)
        Else
            text = String.Format(strValue, parameterValues)
        End If

        If caption.StartsWith("mb") Then caption = GetStrValue(caption, parameterValues)
        Return System.Windows.Forms.MessageBox.Show(text, caption, buttons, Icon)
    End Function

    Public Function GetStrValue(ByVal strValue As String, ByVal ParamArray parameterValues() As Object) As String
        ' An unknown key makes rm.GetString return Nothing, and String.Format then throws.
        Return String.Format(rm.GetString(strValue), parameterValues)
    End Function

    Public Function LoadResString(ByVal ID As Integer) As String
        ' Numeric IDs are used as resource names; for example, 101 looks up "101".
        Return rm.GetString(CStr(ID))
    End Function

    Public Sub ProcessStart(ByVal strValue As String)
        Dim myProcess As New System.Diagnostics.Process
        myProcess.StartInfo = New System.Diagnostics.ProcessStartInfo(strValue)
        myProcess.StartInfo.UseShellExecute = True
        ' Only a Win32Exception triggers the fallback. Other exceptions, or a failure of the
        ' fallback itself, reach the caller.
        Try
            myProcess.Start()
        Catch ex As System.ComponentModel.Win32Exception
            ' Mono on Linux cannot shell-execute URLs and documents; the desktop's opener can.
            System.Diagnostics.Process.Start("xdg-open", """" & strValue & """")
        End Try
    End Sub

End Module
