' Runs a chat window in which local and incoming messages both go through OnChatEntry, which plays
' a sound or raises the window for other senders, refreshes the sender's entry in the shared users
' list, logs the line and appends it to the display. Each users entry carries the TickCount of
' that user's last entry, and TimerUsers drops any entry other than the local user's once it is
' more than 10 seconds old. The Shared helpers marshal list box, focus and text reads onto the UI
' thread, because the timer callback and outside callers may run on other threads. GetPos stores
' the window's position and size in config, and shift reads them back and clamps them to the
' primary screen.
Imports System.io
Imports RenreNex.RenreNex
Imports RenreNex.RenreNex.globals
Imports RenreNex.RenreNex.utils
Imports System.Timers

Public Class frmChat
	''' <summary>
	''' Holds a chatter name and the TickCount of that user's last entry. Entries in users are
	''' replaced by removing and re-adding them, never edited in place.
	''' </summary>
	Public structure userqel
		Dim user As String
		Dim tick As Integer
	End Structure
	Public abort As Boolean = False
    Public Shared chatlog As log

	Public Shared WithEvents LabelChat As MyRichtextAutoScroll

	Public Shared g As System.Drawing.Graphics ' given graphic object
	''' <summary>
	''' Passed to the chat display, and also the cap used by getChatText, which returns at most
	''' maxlines + 1 = 17 trailing lines.
	''' </summary>
	Const maxlines As Integer = 16 'arbitrary
	Public Shared maxdisplines As Integer

	Const heightminus As Integer = 120
	Public Shared playerlogin As playwav
	Public Shared playerinbound As playwav

	Public Shared users As ArrayList
	Public Shared WithEvents TimerUsers As Timers.Timer
    Public Shared WithEvents ListBoxUsers As System.Windows.Forms.ListBox
    Friend Shared WithEvents TextBoxChat As System.Windows.Forms.TextBox
    Public Shared modifying As Boolean
    Public Shared lastchat As Integer = 0
	Delegate Sub ListBoxUsersAddCallback(Byval user as String)  
	Delegate Sub ListBoxUsersUpdateCallback(Byval user as String) 
	Delegate Sub TextBoxChatFocusCallback() 
	''' <summary>
	''' The input box, chat display and user list are Shared and created in code so that the Shared
	''' handlers can reach them. users must exist before ChatEntry is raised at the end, because
	''' OnChatEntry locks it.
	''' </summary>
	Public Sub New() 
		MyBase.New() 
		' This call is required by the Windows Form Designer.
		Me.InitializeComponent() 
		TextBoxUsername.Text = config.ChatUser
		' When this changes the value, the CheckedChanged handler runs and creates chatlog before
		' the logged-in entry below is logged.
		CheckBoxChatLog.Checked = config.Chatlog
		CheckBoxPopUp.Checked = config.ChatPopUp
        Me.AcceptButton = ButtonSend
        TextBoxChat = New System.Windows.Forms.TextBox()
        TextBoxChat.Anchor = (CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top), System.Windows.Forms.AnchorStyles))
        TextBoxChat.Location = New System.Drawing.Point(148, 40)
        TextBoxChat.Name = "TextBoxChat"
        TextBoxChat.RightToLeft = System.Windows.Forms.RightToLeft.No
        TextBoxChat.Size = New System.Drawing.Size(382, 20)
        TextBoxChat.TabIndex = 1
        TextBoxChat.Text = ""
        Me.ToolTip1.SetToolTip(TextBoxChat, "Type whatever you would like to say, send with <Enter> or the 'Send' button")
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {TextBoxChat})


		LabelChat = New MyRichtextAutoScroll(GroupBox2, GroupBox2.Size, BorderStyle.None, True, RichTextBoxScrollBars.Vertical, DockStyle.Fill, False, maxlines)
        LabelChat.Detecturls = True
		Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {LabelChat})

        ListBoxUsers = New System.Windows.Forms.ListBox
        ListBoxUsers.Dock = System.Windows.Forms.DockStyle.Fill
        ListBoxUsers.Location = New System.Drawing.Point(3, 16)
        ListBoxUsers.Name = "ListBoxUsers"
        ListBoxUsers.Size = New System.Drawing.Size(110, 316)
        ListBoxUsers.BorderStyle = BorderStyle.None
        ListBoxUsers.TabIndex = 0
        Me.GroupBoxChatters.Controls.AddRange(New System.Windows.Forms.Control() {ListBoxUsers})

        TimerUsers = New Timers.Timer
        TimerUsers.AutoReset = True
        TimerUsers.Interval = 5000
        TimerUsers.Start()

        users = New ArrayList

        'allow chatform to communicate with outside programs
        AddHandler frmChat.ChatEntry, AddressOf OnChatEntry

        maxdisplines = 100

        ' Leaves 120 pixels for the other controls; for example, a 500-pixel form gives the chat
        ' display 380.
        GroupBox2.Height = Me.Height - heightminus

        playerlogin = New playwav(FormGlobals.startpath & config.ChatloginSound)
        playerinbound = New playwav(FormGlobals.startpath & config.ChatInboundSound)

        ' The sender is the local user, so there is no sound or pop-up, but checkuser puts the
        ' local name into users and the list box.
        RaiseEvent ChatEntry(config.ChatUser, "logged in")
        TextBoxChat.Focus()

	End Sub 
	''' <summary>
	''' Reads ChatPos as "top,left,height,width", the order GetPos writes, and needs four
	''' comma-separated fields; Val turns non-numeric fields into 0. With top 700, height 400 and a
	''' screen bottom of 1080, 1100 overflows, so top becomes 680; with height 1200, top would be
	''' -120, so it becomes 0 and height is cut to 1080.
	''' </summary>
	Public Sub shift()
		If config.ChatPos > "" Then
			Dim temp() As String = New String(3) {}
			temp = Split(config.ChatPos,",")
			Dim loc(3) As Long
			Dim i As Integer
			for i = 0 to loc.Length - 1
				loc(i) = CInt(Val(temp(i)))
			Next
			Dim myScreen As Rectangle = Screen.PrimaryScreen.Bounds 
			If loc(0) + loc(2) > myScreen.Bottom Then
				loc(0) = myScreen.Bottom - loc(2)
				If loc(0) < 0 Then
					loc(0) = 0
					loc(2) = myScreen.Bottom
				End If
			End If
			If loc(1) + loc(3) > myScreen.Right Then
				loc(1) = myScreen.Right - loc(3)
				If loc(1) < 0 Then
					loc(1) = 0
					loc(3) = myScreen.Right
				End If
			End If
		
			Me.Top = loc(0)
			Me.Left = loc(1)
			Me.Height = loc(2)
			Me.Width = loc(3)
		End If
	End Sub
	
	''' <summary>
	''' Replaces the entry for the previous config.ChatUser with the new name and a fresh tick, in
	''' both users and the list box, then stores the new name. notfound is reset to True after a
	''' replacement, so the Do loop makes only one pass. With no matching entry, only config
	''' changes.
	''' </summary>
	Private Sub TextBoxUsername_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxUsername.Validated
		Dim newuser As New userqel
		Dim olduser As New userqel
		newuser.user = TextBoxUsername.Text
		newuser.tick = Environment.TickCount
		If Not users Is Nothing Then
			Dim notfound As Boolean = True
			Do 
				Dim iter As System.Collections.IEnumerator = users.GetEnumerator()
				While iter.MoveNext()
					olduser = CType(iter.Current, userqel)
					if olduser.user = config.ChatUser Then
						notfound = False
						Exit While
					End If
				End While
				if notfound = False Then
					Try
                        SyncLock users.SyncRoot
						    users.Remove(olduser)
						    users.Add(newuser)
                        End SyncLock
                        SyncLock ListBoxUsers.Items
                            ListBoxUsers.BeginUpdate()
                            ListBoxUsers.Items.Remove(config.ChatUser)
                            ListBoxUsers.Items.Add(newuser.user)
                            ListBoxUsers.EndUpdate()
                        End SyncLock
					Catch ex As Exception
						If debugactive Then logger.write("chat change own username " & ex.Message)
					End Try
					notfound = True
				End If
			Loop Until notfound = True
			config.ChatUser = newuser.user
		End If
	End Sub
	
	''' <summary>
	''' Writes the same top,left,height,width order that shift parses, and only once started is set.
	''' </summary>
	Private Sub GetPos(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Move, Me.Resize
        If started Then
			config.ChatPosSave = Trim(Str(Me.Top)) & "," & Trim(Str(Me.Left)) & "," & Trim(Str(Me.Height)) & "," & Trim(Str(Me.Width))
			If not LabelChat is nothing then LabelChat.update	
		End If
	End Sub
 
	Public Shared Event ChatEntry(Byval user as String, ByVal message as String)


	''' <summary>
	''' Both the local send paths and ChatEntry raised from outside end up here. Messages starting
	''' with "logged in" use the login sound and all others the inbound sound, each only when the
	''' sender is not the local user.
	''' </summary>
	Public Shared Sub OnChatEntry(byval user as String, Byval message as String)
		Try ' ignore chat entries yourself
			If user <> config.ChatUser then ' trap firstline, bring forward
				If message.startswith("logged in") Then
					If config.AudioFeedback then playerlogin.PlayWav
					If config.ChatPopUp Then
						win32helper.bringtofront("Chat Window", False)
					End if
				Else
					If config.AudioFeedback Then playerinbound.PlayWav
					If config.ChatPopUp Then
						win32helper.BringToFront("Chat Window", False)
					End If
				End If
			End If

			' Runs even for an empty message, so an empty entry still refreshes the sender's tick
			' without adding text.
			checkuser(user)
			If Message.length > 0 Then ' process only if ther is something to add
                Dim logstring As String = user & ": " & message
                If config.chatlog then chatlog.write(logstring) 
                Dim displaystring As String
                ' For example, "14:03:22 user1: hi"; the log file gets the line without the time.
                displaystring = TimeString() & " " & logstring
				LabelChat.AddText = displaystring
				lastchat = Environment.TickCount
                TextBoxChatFocus()
			End If
		Catch ex as exception
			If debugactive Then logger.write("OnChatEntry error " & ex.Message)
		end try
	End Sub

        ''' <summary>
        ''' Invokes through ListBoxUsers, which belongs to the same UI thread as TextBoxChat; a
        ''' failing Invoke is ignored.
        ''' </summary>
        Public Shared Sub TextBoxChatFocus()
            if TextBoxChat.InvokeRequired then
                Dim csd As new TextBoxChatFocusCallback(AddressOf TextBoxChatFocus)
                try
                    listboxUsers.invoke(csd)
                Catch ex as exception
                End Try
            Else
                TextBoxChat.Focus()
            End if
        End sub

	''' <summary>
	''' Removes the name from the list box; TimerUsers calls it from its own thread, hence the
	''' marshaling.
	''' </summary>
	Public shared Sub ListBoxUsersUpdate(Byval user as String)
		If ListBoxUsers.InvokeRequired Then
			Dim csd As New ListBoxUsersUpdateCallback (AddressOf ListBoxUsersUpdate)
			Try
                ListBoxUsers.invoke(csd, New Object() {user})
            Catch ex as exception
			End Try
        Else
            SyncLock ListBoxUsers.Items
                ListBoxUsers.BeginUpdate()
                ListBoxUsers.Items.Remove(user)
                ListBoxUsers.EndUpdate()
            End SyncLock
		End If
	End Sub

	Public shared Sub listboxusersAdd(Byval user as String)
		If ListBoxUsers.InvokeRequired Then
			Dim csd As New ListBoxUsersAddCallback (AddressOf listboxusersAdd)
			Try
                ListBoxUsers.invoke(csd, New Object() {user})
            Catch ex as exception
			End Try
        Else
            SyncLock ListBoxUsers.Items
                ListBoxUsers.BeginUpdate()
                ListBoxUsers.Items.Add(user)
                ListBoxUsers.EndUpdate()
            End SyncLock
		End If
	End Sub
	''' <summary>
	''' Moves a known user to the end with a fresh tick, or adds a new one to both the list and the
	''' list box. The search runs inside the lock.
	''' </summary>
	Public Shared sub checkuser(byval user as string)
		Try
			Dim newuser As New userqel
			Dim olduser As New userqel
			Dim foundit as boolean
			Dim thetick As Integer = Environment.TickCount
			newuser.tick = thetick
			newuser.user = user
			foundit = false
			' The whole search-and-replace is done under one lock, so a found user ends up exactly
			' once, at the end of the list, with the new tick.
			SyncLock users.SyncRoot
			Dim iter As System.Collections.IEnumerator = users.GetEnumerator()
			While iter.MoveNext()
				olduser = CType(iter.Current, userqel)
				if olduser.user = newuser.user then
					foundit = True
					Exit While
				End if
			End while
			'thread reading might trigger connectiontimer which might change users at the time and autoscroller
			if not foundit then
				users.Add(newuser)
			Else
				users.Remove(olduser)
				users.Add(newuser)
			End if
			End SyncLock
			' The list box is changed outside the lock and only for new names; a known user's list
			' box entry stays where it is.
			if not foundit then listboxusersAdd(newuser.user)
		Catch ex as exception
			if debugactive then logger.write("error in checkuser " & ex.Message)
		End Try
	End sub
	
	
	''' <summary>
	''' When called off the UI thread, it calls itself again on that thread and returns "" if Invoke
	''' fails. Otherwise it splits the display text on line feeds and joins the last lines with
	''' CRLF: with 30 lines it copies indexes 13 to 29, and with 5 lines it copies all 5.
	''' </summary>
	Public Shared Function getChatText() As String	
		Dim chattekst As String = ""
		If LabelChat.InvokeRequired Then
			Dim gettxt As New getChatTextCallBack (AddressOf getChatText)
			Try
				chattekst = CStr(LabelChat.Invoke(gettxt))
			Catch ex as exception
			End Try
			Return chattekst
		End If
		Try
			Dim lines() As String = New String(maxlines) {}
			lines = Split(LabelChat.Text, vbLf)
			if debugactive then logger.write("chat lines request: " & Str(lines.Length))	
			Dim reqlines As Integer
			if lines.Length < maxlines + 1 then 
				reqlines = lines.Length
			else
				reqlines = maxlines + 1
			End If
			Dim reqlines2(reqlines - 1) As String
			Array.copy(lines, lines.length -reqlines, reqlines2, 0,  reqlines)
			chattekst = Join(reqlines2, vbCrLf)
		Catch ex as exception
			if debugactive then logger.write("error in getChatText " & ex.Message)
		End Try
		Return chattekst
	End function
	
	Delegate Function getChatTextCallBack() As String 

	''' <summary>
	''' Turning the option on opens a new log in the config directory; turning it off closes the
	''' current one.
	''' </summary>
	Private Sub CheckBoxChatLog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxChatLog.CheckedChanged
		config.Chatlog = CheckBoxChatLog.Checked
		If CheckBoxChatLog.Checked = True Then
			chatlog = New log(True, false, False)
			chatlog.file = configdir() & "/chatlog.txt"
		Else
			chatlog.close()
             chatlog.file = ""
		End If
	End Sub

	Private Sub chat_resized(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
		if g Is Nothing Then Return
	End Sub
	
	Private Sub ButtonSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSend.Click
		OnChatEntry(config.ChatUser, TextBoxChat.Text)
		TextBoxChat.Text = ""
	End Sub
	''' <summary>
	''' Beyond 80 characters printable keys are rejected with a beep, while control keys such as
	''' Backspace still pass.
	''' </summary>
	Public Shared Sub TextBoxChat_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxChat.KeyPress
		If TextBoxChat.Text.Length > 80 Then
			If Not Char.IsControl(e.KeyChar) Then
				e.Handled = True
				Beep()
			End If
		ElseIf e.KeyChar = ChrW(Keys.Return) Then
			OnChatEntry(config.ChatUser, TextBoxChat.Text)
			TextBoxChat.Text = ""
			e.Handled = True
		End If
	End Sub
	''' <summary>
	''' Keys typed into the read-only display go to the input box instead.
	''' </summary>
	Public Shared Sub labelchat_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LabelChat.KeyPress
		e.Handled = True
		TextBoxChat.Focus()
	End Sub

	''' <summary>
	''' Runs every 5 seconds. Entries whose tick is older than now minus 10000 ms are expired, and
	''' the local user's entry is never removed: at TickCount 50000, an entry at 39000 goes and one
	''' at 41000 stays. The Static flag makes an overlapping callback return at once.
	''' </summary>
	Public Shared sub TimerUsers_Elapsed(byval sender as object, byval e as ElapsedEventArgs) Handles TimerUsers.Elapsed
        Static NotRunning As Boolean = True
		Dim thistick As Integer = Environment.TickCount - 10000 ' remove expired users
		Dim user As New userqel
		Dim found As boolean = True
		If Not NotRunning Then
			if debugactive then logger.write("Timer chat TimerUsers still running?")
			Return
		End If
		NotRunning= False
		Try
			Do
				found = True
				Try ' in case timing conflicts with manual add/remove of users
					' Each pass finds at most one expired entry; an exception here, such as the
					' list changing during enumeration, also sets found to False so the scan
					' restarts.
					Dim iter As System.Collections.IEnumerator = users.GetEnumerator()
					While iter.MoveNext()
						user = CType(iter.Current, userqel)
						if user.user <> config.ChatUser then
							if user.tick < thistick then
								found = False
								Exit While
							End if
						End If
					End while
					if found = False then
						Try
                            SyncLock users.SyncRoot
							users.Remove(user)
                            End SyncLock
                            if ListBoxUsers.items.contains(user.user) then listboxusersupdate(user.user)
                        Catch ex as exception
							if debugactive then logger.write("chat timer " & ex.Message & " " & ex.StackTrace)
						End Try
						' Removing invalidates the enumerator, so the Do loop starts a new scan
						' and stops only after a full pass finds nothing expired.
						found = False
					End If
				Catch
					found = False
				End Try
				Loop Until found = True
			' Flushing here writes buffered chat log lines at most about 5 seconds after they
			' arrive.
			If not chatlog Is Nothing then Chatlog.flush
		Catch ex as exception
			' An error outside the inner handlers stops pruning and log flushing until the timer
			' is started again.
			TimerUsers.Stop 
			if debugactive then logger.write("TimerUsers elapsed Error, stopped timer " & ex.Message)
		End Try
		NotRunning = True
	End Sub

	Public shared Sub Link_Clicked(byval sender as object, byval e as LinkClickedEventArgs) Handles labelchat.LinkClicked
		Dim target As String = LinkTarget(e.LinkText)
		If target Is Nothing Then Return
		OpenUrlOrFolder(target) ' This could have been done in a procedure with a delegate as well but why?
	End Sub

	Private Shared Function LinkTarget(ByVal linktext As String) As String
		If linktext Is Nothing Then Return Nothing
		Dim text As String = linktext.Trim()
		Dim uri As Uri = Nothing
		If Uri.TryCreate(text, UriKind.Absolute, uri) Then
			If uri.Scheme = Uri.UriSchemeHttp OrElse uri.Scheme = Uri.UriSchemeHttps OrElse _
			   uri.Scheme = Uri.UriSchemeFtp OrElse uri.Scheme = Uri.UriSchemeMailto Then
				Return uri.AbsoluteUri
			End If
			Return Nothing
		End If
		If text.StartsWith("www.", StringComparison.OrdinalIgnoreCase) AndAlso _
		   Uri.TryCreate(Uri.UriSchemeHttp & Uri.SchemeDelimiter & text, UriKind.Absolute, uri) AndAlso _
		   uri.Scheme = Uri.UriSchemeHttp Then
			Return uri.AbsoluteUri
		End If
		Return Nothing
	End Function

    Private Sub CheckBoxPopUp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPopUp.CheckedChanged
        config.ChatPopUp = CheckBoxPopUp.Checked
    End Sub
End Class
