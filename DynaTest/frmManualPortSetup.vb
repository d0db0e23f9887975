' Runs a dialog where the user picks which serial port numbers the application uses and marks one
' of them as the current port. Port numbers are kept as integers in malCommPorts. They are read
' from the comma-separated CommPorts setting on Load and written back on close only when the
' dialog ends with OK. Each action (move in, move out, manual add, registry auto-scan) edits that
' list, then rebuilds the checked "selected" list and the "remainder" list of numbers from 1 to
' CommPortScanLimit. Ticking a selected port stores its "COMn" name in msCommPort, which callers
' read through CommPort.
Imports Torrenix.CommonVBLib
Imports System.ComponentModel
Imports System.Collections.Specialized

Public Class frmManualPortSetup

#Region "Declarations"

    ''' <summary>
    ''' Localised captions come from the "DynaTest.Dyno" resources in the assembly that holds
    ''' frmDBAdmin, which is the assembly this form is built into.
    ''' </summary>
    Private m_resStrings As New Resources.ResourceManager("DynaTest.Dyno", GetType(frmDBAdmin).Module.Assembly)

    Private Const CommPortRegistryKey As String = "HARDWARE\DEVICEMAP\SERIALCOMM"
    Private msCommPort As String
    Private msCommPortTorrenixDescription As String
    Private mclsLogDisplay As LogDisplay
    ''' <summary>
    ''' Chosen port numbers, stored as boxed Integers, so Contains, IndexOf and Remove compare by
    ''' value.
    ''' </summary>
    Private malCommPorts As New ArrayList
    ''' <summary>
    ''' Maps upper-case port names such as "COM3" to a description and is refilled on Load.
    ''' StringDictionary keys ignore case.
    ''' </summary>
    Private mtorrenixcomportlist As New StringDictionary

    ''' <summary>
    ''' A list-box entry that pairs the raw port name or number with the text shown for it.
    ''' </summary>
    Public Class ComPortItem

        Dim m_sFriendlyName As String
        Dim m_sComPortName As String


        Public Sub New(ByVal l_ComPortName As String, Optional ByVal l_FriendlyName As String = "")
            m_sComPortName = l_ComPortName
            ' An empty friendly name falls back to the port name, so the row is never blank.
            m_sFriendlyName = CStr(IIf(l_FriendlyName = "", l_ComPortName, l_FriendlyName))
        End Sub

        ''' <summary>
        ''' List boxes display items through ToString, so this sets the visible row text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return m_sFriendlyName
        End Function

        Public ReadOnly Property ComPortName() As String
            Get
                Return m_sComPortName
            End Get
        End Property

        ''' <summary>
        ''' Turns a bare number into a system port name, for example "3" becomes "COM3". A name that
        ''' already starts with COM in any letter case is returned unchanged.
        ''' </summary>
        Public ReadOnly Property ComPortSystemName() As String
            Get
                Dim sComPort As String

                If Not Me.m_sComPortName.ToUpper.StartsWith("COM") Then
                    sComPort = "COM" & Me.m_sComPortName
                Else
                    sComPort = Me.m_sComPortName
                End If

                Return sComPort

            End Get
        End Property

    End Class

    Private mttTips As ToolTip
    Private mclsRegAvailableCommPorts As torrenixRegistry
    Private m_CommPortList As New clsComPortList
    Private mresStrings As Resources.ResourceManager

#End Region


#Region "Constructors"

    ''' <summary>
    ''' InitializeComponent has to run before InitialiseScreen, because SetControlText writes to
    ''' controls that it creates.
    ''' </summary>
    Public Sub New(ByVal sCommPort As String, ByVal sCommPortTorrenixDescription As String, ByVal clsRegAvailableCommPorts As torrenixRegistry, ByRef clsLogDisplay As LogDisplay)
        MyBase.New()
        InitializeComponent()
        InitialiseScreen(sCommPort, sCommPortTorrenixDescription, clsRegAvailableCommPorts, clsLogDisplay)

    End Sub

#End Region
#Region "Private"

#Region "Private Functions"

    ''' <summary>
    ''' Keeps the caller's log display first, so the Catch below can report through it. The window
    ''' title is then replaced by the resource text in SetControlText.
    ''' </summary>
    Private Sub InitialiseScreen(ByVal sCommPort As String, ByVal sCommPortTorrenixDescription As String, ByVal clsRegAvailableCommPorts As torrenixRegistry, ByRef clsLogDisplay As LogDisplay)

        Try
            mclsLogDisplay = clsLogDisplay
            Me.Text = mclsLogDisplay.GetString("iManualSerial")

            mclsRegAvailableCommPorts = clsRegAvailableCommPorts
            msCommPort = sCommPort
            msCommPortTorrenixDescription = sCommPortTorrenixDescription

            SetControlText()

        Catch ex As Exception
            mclsLogDisplay.Message(ex, MsgBoxStyle.Exclamation, "eScreenLoad", "iError", True)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the checked list from malCommPorts. The row whose name matches msCommPort is the
    ''' only one ticked.
    ''' </summary>
    Private Sub LoadSelected()

        lstSelected.Items.Clear()

        For Each sPort As String In malCommPorts

            Dim sTempFriendlyName As String
            ' Each Integer in the list is converted to a String by the loop variable before the
            ' friendly-name lookup.
            sTempFriendlyName = m_CommPortList.GetFriendlyName(sPort.ToString())

            Dim sTempComPortName As String
            ' Takes the text before the first colon as the port name. For "COM3: USB Serial",
            ' InStr gives 5, so Substring(0, 4) yields "COM3". Text with no colon is used whole.
            Dim comstringtestposition As Integer = InStr(sTempFriendlyName, ":")
            If comstringtestposition > 0 Then
                sTempComPortName = sTempFriendlyName.Substring(0, comstringtestposition - 1).ToUpper
            Else
                sTempComPortName = sTempFriendlyName.ToUpper
            End If

            ' Match for the current port: it is added ticked, and a non-empty caller-supplied
            ' description replaces the friendly name, giving for example "COM3: description".
            If msCommPort IsNot Nothing AndAlso sTempComPortName = msCommPort.ToUpper Then
                If msCommPortTorrenixDescription <> "" Then
                    lstSelected.Items.Add(New ComPortItem(sPort.ToString(), sTempComPortName & ": " & msCommPortTorrenixDescription), True)
                Else
                    lstSelected.Items.Add(New ComPortItem(sPort.ToString(), sTempFriendlyName), True)
                End If
            Else

                ' Names from getTorrenixDevices override the friendly name for unticked ports.
                If mtorrenixcomportlist.ContainsKey(sTempComPortName) Then
                    sTempFriendlyName = sTempComPortName & ": " & mtorrenixcomportlist(sTempComPortName).ToString()
                End If

                lstSelected.Items.Add(New ComPortItem(sPort.ToString(), sTempFriendlyName), False)
            End If
        Next

        btnOut.Enabled = False

    End Sub

    ''' <summary>
    ''' Lists every number from 1 to CommPortScanLimit that is not already chosen. Ports above the
    ''' limit can only be added by hand.
    ''' </summary>
    Private Sub LoadRemainder()

        lstRemainder.Items.Clear()

        For iPort As Integer = 1 To My.Settings.CommPortScanLimit
            If IsNothing(malCommPorts) OrElse (Not malCommPorts.Contains(iPort)) Then
                lstRemainder.Items.Add(New ComPortItem(iPort.ToString(), m_CommPortList.GetFriendlyName(iPort.ToString())))
            End If
        Next

        ' Rebuilding clears the selection, so the move-in button is turned off until a row is
        ' picked again.
        btnIn.Enabled = False

    End Sub

    ''' <summary>
    ''' Helper used after moving an item between lists. It keeps a row highlighted so the user can
    ''' keep clicking the move button.
    ''' </summary>
    Private Sub ClearRow(ByRef lstTarget As ListBox, ByVal iSelectedIndex As Integer)

        'Delete the row at the given index
        lstTarget.Items.RemoveAt(iSelectedIndex)

        'Try to select the same row index
        If iSelectedIndex < lstTarget.Items.Count Then
            lstTarget.SetSelected(iSelectedIndex, True)
        Else
            'Try to select the last available row
            If lstTarget.Items.Count > 0 Then
                lstTarget.SetSelected(lstTarget.Items.Count - 1, True)
            End If
        End If

    End Sub

    Private Sub SetControlText()

        Me.Text = m_resStrings.GetString("iManualSerial")
        btnOK.Text = m_resStrings.GetString("iOK")
        btnCancel.Text = m_resStrings.GetString("iCancel")
        btnAuto.Text = m_resStrings.GetString("iScanButton")
        lblTitle.Text = m_resStrings.GetString("iManualPortSetup")
        lblOptions.Text = m_resStrings.GetString("iOptions")
        lblSelected.Text = m_resStrings.GetString("iSelected")
        lblPortNumber.Text = m_resStrings.GetString("iPortNumber")

    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property CommPort() As String
        Get
            Return msCommPort
        End Get
    End Property

    ''' <summary>
    ''' Extracts the number from msCommPort. For "COM12: desc", splitting on the colon gives
    ''' "COM12", and skipping three characters gives 12. A name of three characters or fewer, or no
    ''' name, yields -1.
    ''' </summary>
    Private ReadOnly Property CommPortNo() As Integer
        Get
            Dim iCommPortNo = -1
            If Not IsNothing(msCommPort) AndAlso msCommPort.Length > 3 Then
                iCommPortNo = Integer.Parse(msCommPort.Split(CChar(":"))(0).Substring(3))
            End If
            Return iCommPortNo
        End Get
    End Property

#End Region


#End Region

#Region "Event Handlers"

    Private Sub frmManualPortSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Maps from getTorrenixDevices supply the descriptions LoadSelected shows for unticked
            ' ports.
            mtorrenixcomportlist.Clear()
            mtorrenixcomportlist = m_CommPortList.getTorrenixDevices()

            'Get the Available Serial Ports
            For Each sPort As String In My.Settings.CommPorts.Split(CChar(","))
                Try
                    Dim iPort As Integer = Integer.Parse(sPort)
                    ' Saved entries outside 1 to 1024 are dropped. This is the same range the
                    ' manual entry box clamps to.
                    If iPort >= 1 AndAlso iPort <= 1024 Then
                        malCommPorts.Add(iPort)
                    End If
                Catch ex As Exception
                    'Nothing - user has given bad input for comm port
                End Try
            Next

            'Load the Comm ports in use
            LoadSelected()

            'Load the Remainder available
            LoadRemainder()

            'Initialise Tool Tips
            mttTips = New ToolTip
            mttTips.AutomaticDelay = My.Settings.AutomaticDelay
            mttTips.ShowAlways = True

            mttTips.SetToolTip(btnAuto, mclsLogDisplay.GetString("iAutoScan"))

            ' Add stays disabled until text is typed into txtCommNo.
            btnAdd.Enabled = False

        Catch ex As Exception
            mclsLogDisplay.Message(ex, MsgBoxStyle.Exclamation, "eScreenLoad", "iError", True)
        End Try

    End Sub

    ''' <summary>
    ''' Cancel or any other result leaves the saved setting alone. Only OK saves the list, joined
    ''' with commas and without a trailing separator, for example "1,3,12".
    ''' </summary>
    Private Sub frmManualPortSetup_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing

        If Me.DialogResult = Windows.Forms.DialogResult.OK Then

            Dim sPort As String
            Dim sPorts As String = String.Empty

            For Each sPort In malCommPorts
                If sPorts.Length > 0 Then
                    sPorts &= ","
                End If
                sPorts &= sPort.ToString
            Next

            My.Settings.CommPorts = sPorts

        End If

    End Sub

    Private Sub btnIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIn.Click

        Try

            Dim sPort As String
            Dim sSelected As String

            ' The selected index is kept as text and converted back to an Integer for indexing. -1
            ' means no row is picked.
            sSelected = CStr(lstRemainder.SelectedIndex)

            If sSelected > -1 Then

                sPort = CType(lstRemainder.Items(CInt(sSelected)), ComPortItem).ComPortName
                malCommPorts.Add(Integer.Parse(sPort))

                ' Only the selected list is rebuilt. ClearRow then removes the moved row from the
                ' remainder list in place, keeping the highlight near it.
                LoadSelected()
                ClearRow(lstRemainder, CInt(sSelected))

            End If

        Catch ex As Exception
            mclsLogDisplay.Message(ex, MsgBoxStyle.Exclamation, "eOccurred", "iError", True)
        End Try

    End Sub

    Private Sub btnOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOut.Click

        Try

            Dim sPort As String
            Dim sSelected As String

            ' The Out button can only be on for an unticked row, because
            ' lstSelected_SelectedIndexChanged enforces that. So the current port is never removed
            ' here.
            sSelected = CStr(lstSelected.SelectedIndex)

            If sSelected > -1 Then


                sPort = CType(lstSelected.Items(CInt(sSelected)), ComPortItem).ComPortName
                ' Remove matches by value on the boxed Integer, and it deletes only the first
                ' match.
                malCommPorts.Remove(Integer.Parse(sPort))

                LoadRemainder()
                ClearRow(lstSelected, CInt(sSelected))

            End If

        Catch ex As Exception
            mclsLogDisplay.Message(ex, MsgBoxStyle.Exclamation, "eOccurred", "iError", True)
        End Try

    End Sub

    ''' <summary>
    ''' Non-numeric text is ignored, and duplicates are not added. The box is still emptied
    ''' afterwards.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        If txtCommNo.Text.Length > 0 Then

            Dim iPort As Integer
            If Not Integer.TryParse(txtCommNo.Text, iPort) Then Return

            If Not malCommPorts.Contains(iPort) Then
                malCommPorts.Add(iPort)
                ' Sorting keeps manually added ports in numeric order in the selected list.
                malCommPorts.Sort()

                LoadSelected()

                ' The remainder list only covers numbers up to the scan limit, so a higher port
                ' does not require rebuilding it.
                If iPort <= My.Settings.CommPortScanLimit Then
                    LoadRemainder()
                End If

            End If

            txtCommNo.Text = ""

        End If

    End Sub

    Private Sub btnAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAuto.Click

        Try

            Dim iPort As Integer

            'Reset Port lists for auto-scan routine
            malCommPorts.Clear()
            ' Both lists are redrawn empty, and DoEvents repaints them before the scan runs with a
            ' wait cursor.
            LoadSelected()
            LoadRemainder()

            Application.DoEvents()

            Cursor.Current = Cursors.WaitCursor()

            Dim sPort As String
            Dim saPorts As String()

            saPorts = mclsRegAvailableCommPorts.Values()
            If Not IsNothing(saPorts) AndAlso saPorts.Length > 0 Then

                Array.Sort(saPorts)

                For Each sPort In saPorts
                    Try
                        ' Registry values are names such as "COM4", and skipping three characters
                        ' gives 4. Entries whose remainder is not numeric are skipped silently.
                        iPort = Integer.Parse(sPort.Substring(3))
                        malCommPorts.Add(iPort)
                    Catch ex As Exception
                    End Try
                Next

            End If

            LoadSelected()

            If malCommPorts.Count = 0 Then

                'No Comm Ports found so reset Com Port
                msCommPort = Nothing

            ElseIf Me.CommPortNo <> -1 AndAlso malCommPorts.IndexOf(Me.CommPortNo) = -1 Then

                'Tick check box for any Unknown Com Ports if found
                lstSelected.SetItemCheckState(0, CheckState.Checked)

            End If

            LoadRemainder()

        Catch ex As Exception
            mclsLogDisplay.Message(ex, MsgBoxStyle.Exclamation, "eCommScan", "iWarn", False)
        Finally
            ' The cursor is restored even when the scan throws.
            Cursor.Current = Cursors.Default()
        End Try

    End Sub

    Private Sub lstRemainder_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstRemainder.SelectedIndexChanged

        Try
            Dim lstLastBox As ListBox = CType(sender, ListBox)
            btnIn.Enabled = (lstLastBox.SelectedIndex <> -1)
        Catch ex As Exception
            mclsLogDisplay.Message(ex, MsgBoxStyle.Exclamation, "eScreenLoad", "iError", True)
        End Try

    End Sub

    Private Sub lstSelected_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSelected.SelectedIndexChanged

        Try

            Dim lstLastBox As CheckedListBox = CType(sender, CheckedListBox)
            ' Out is allowed only when a row is selected, more than one row exists and that row is
            ' unticked. This keeps the current port and the last remaining port in place.
            btnOut.Enabled = ((lstLastBox.SelectedIndex <> -1) AndAlso (lstLastBox.Items.Count > 1) AndAlso (lstLastBox.GetItemCheckState(lstLastBox.SelectedIndex) = CheckState.Unchecked))

        Catch ex As Exception
            mclsLogDisplay.Message(ex, MsgBoxStyle.Exclamation, "eScreenLoad", "iError", True)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps at most one port ticked and records the newly ticked one as the current port.
    ''' </summary>
    Private Sub lstSelected_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstSelected.ItemCheck

        Try
            If e.NewValue = CheckState.Checked Then

                Dim chkBox As CheckedListBox = CType(sender, CheckedListBox)
                Dim cpi As ComPortItem = CType(chkBox.Items(e.Index), ComPortItem)

                Me.msCommPort = cpi.ComPortSystemName.ToUpper

                Dim iIndex As Integer = -1

                Dim bItem As Object
                'Loop all Checked Items
                For Each bItem In chkBox.CheckedItems
                    'Store Checked Item
                    iIndex = chkBox.Items.IndexOf(bItem)
                Next

                If iIndex > -1 Then
                    'Uncheck the Checked Item
                    chkBox.SetItemCheckState(iIndex, CheckState.Unchecked)
                End If

            End If

        Catch ex As Exception
            mclsLogDisplay.Message(ex, MsgBoxStyle.Exclamation, "eScreenLoad", "iError", True)
        End Try

    End Sub

    Private Sub txtCommNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCommNo.TextChanged

        btnAdd.Enabled = (txtCommNo.Text.Length > 0)

    End Sub

    Private Sub txtCommNo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCommNo.LostFocus

        If txtCommNo.Text.Length > 0 Then

            Dim iPort As Integer
            If Not Integer.TryParse(txtCommNo.Text, iPort) Then Return

            ' Clamps manual entries to 1 to 1024, matching the range accepted when the setting is
            ' loaded. For example, 2000 becomes 1024 and 0 becomes 1.
            If iPort > 1024 Then
                txtCommNo.Text = 1024.ToString
            ElseIf iPort < 1 Then
                txtCommNo.Text = 1.ToString
            End If

        End If

    End Sub

#End Region

End Class
