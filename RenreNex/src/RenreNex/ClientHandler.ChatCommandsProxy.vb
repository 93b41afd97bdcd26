Imports System
Imports System.Web
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Net.Sockets
Imports System.Net.Mail
Imports System.Text.RegularExpressions
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Drawing
Imports System.Threading

Namespace RenreNex

    ''' <summary>
    ''' Handles an HTTP request by reading HTTP headers
    ''' and then commands
    ''' </summary>
    Partial Public Class ClientHandler

        ''' <summary>
        ''' return the reulst of commands by running them and reading html forms
        ''' 
        ''' </summary>

        ' current camnr as activated with m command

        Private Sub handle_chat()
            ' handle chat requests
            ' chat requests are count-action-text
            ' count is the number of the message last recieved bye client
            ' also called in the document, next chatline begind 100 for interface1
            ' action can be get, put, login, logout
            ' second part depends on the acton, username, loginame for login, text for put
            Dim mycommand() As String
            Dim users As String
            Dim noencoding As Boolean
            Dim temp As String
            Dim uname As String
            Dim message As String
            Dim messages() As String
            Dim newlines As String
            Dim userqel As frmChat.userqel
            temp = request
            noencoding = temp.EndsWith(".html")
            If noencoding Then
                temp = temp.Replace(".html", "")
            End If
            mycommand = Split(temp, "-")
            mimetype = "text/plain"
            If config.ChatEnabled Then
                Select Case mycommand(1)
                    Case "check"
                        'check if user has logged in, reply username if ok, else reply not_logged_in
                        contents = "#" & Trim(Str(frmChat.lastchat)) & " done"
                        frmChat.checkuser(mycommand(2))
                    Case "msg"
                        'user sends message to chatserver

                        'nodig:  message is mycommand 3, can contain multiple -
                        'loop: keep first 3 parts+separation character, take rest (dit message) and join with same character
                        messages = New String((mycommand.Length - 4)) {}
                        System.Array.Copy(mycommand, 3, messages, 0, messages.Length)
                        message = Join(messages, "-")

                        If message > "" Then RaiseEvent ChatEntry(mycommand(2), message)
                        contents = "msg done"
                    Case "login"
                        'user logs in, setup userqueue
                        uname = mycommand(2)
                        uname = adduser(uname)
                        RaiseEvent ChatEntry(uname, "logged in")
                        contents = "username: " & uname & ": logged in"
                    Case "getusers"
                        'return userlist for /usr/get_users
                        users = ":"
                        For Each userqel In frmChat.users
                            If userqel.user <> "not_logged_in" Then
                                users &= ":" & userqel.user
                            End If
                        Next
                        users &= ":"
                        If noencoding Then
                            mimetype = "text/html"
                            umlTranslator.TranslateAll(users)
                            contents = users
                        Else
                            mimetype = "application/x-www-form-urlencoded"
                            contents = URLEncode(users)
                        End If
                    Case "get"
                        ' get all mesages for this client
                        newlines = frmChat.getChatText()

                        If noencoding Then
                            mimetype = "text/html"
                            umlTranslator.TranslateAll(newlines)
                            contents = newlines.Replace(vbCrLf, "<br>")
                        Else
                            mimetype = "application/x-www-form-urlencoded"
                            If newlines.Length > 0 Then
                                newlines = Replace(newlines, vbCrLf, "&*&")
                                contents = URLEncode("&*&" & newlines)
                            End If
                        End If
                    Case Else
                        contents = "Chat Error"
                End Select
            Else
                contents = "Chat is not active"
            End If
        End Sub

        Public Function URLEncode(ByVal Data As String) As String

            'Purpose : Returns the URLEncoded version of the string.

            Dim ChNum As Long
            Dim I As Integer
            Dim HexStr As String
            Dim URL As String
            Dim Chs() As Char

            URL = ""
            Chs = Data.ToCharArray

            For I = 0 To UBound(Chs)
                ChNum = Asc(Chs(I))

                If (ChNum > 96 And ChNum < 123) Or (ChNum > 47 And ChNum < 58) Or (ChNum > 64 And ChNum < 91) Then   'Letters and numbers
                    URL = URL & Chs(I)
                Else
                    HexStr = Hex(ChNum)
                    Do While Len(HexStr) < 2
                        HexStr = "0" & HexStr
                    Loop
                    URL = URL & "%" & HexStr
                End If
            Next
            Return URL

        End Function

        Public Function URLDecode(ByVal Data As String) As String
            'Purpose : Returns the URLDecoded version of the string.
            ' does not work (with regex =+)

            Dim I As Integer
            Dim URL As String
            Dim Chs() As Char
            Dim Digit1 As Integer
            Dim Digit2 As Integer

            URL = ""
            'I really don't know why, but without the following line last
            'encoded character (in the string) is missing...
            Data = Data & "  "
            Chs = Data.ToCharArray
            For I = 0 To UBound(Chs) - 2  'I don't know why i must cut last two characters...
                If (Chs(I) = "%") And _
                    ((Chs(I + 1) >= "0" And Chs(I + 1) <= "F") And _
                    (Chs(I + 2) >= "0" And Chs(I + 2) <= "F")) Then
                    If Chs(I + 1) <= "9" Then
                        Digit1 = Asc(Chs(I + 1)) - Asc("0")
                    Else
                        Digit1 = Asc(Chs(I + 1)) - Asc("7")
                    End If
                    If Chs(I + 2) <= "9" Then
                        Digit2 = Asc(Chs(I + 2)) - Asc("0")
                    Else
                        Digit2 = Asc(Chs(I + 2)) - Asc("7")
                    End If
                    URL = URL & Chr((Digit1 * 16) + Digit2)
                    I = I + 2
                Else
                    URL = URL & (Chs(I))
                End If
            Next
            Return Trim(URL)
        End Function

        Private Function handle_commands() As Boolean
            ' execute commands in a script
            ' these commands get parameters from the url
            ' using environmentvariables
            ' ie for /aap?noot=mies
            ' QUERY_STRING will become noot=mies
            '
            ' many variables that normal programs can get from os and environment variables
            ' can be obtained from the OS.NET library:
            ' os.env("path") 
            ' should work as well but will be limited to windows environment 
            ' this goes for other environment variables as well
            ' 
            ' Environment variables used
            ' REMOTE_ADDR     ip address of client
            ' REQUEST_METHOD  GET or POST
            ' SCRIPT_NAME     name of the command script
            ' SCRIPT_FILENAME name of the command script
            ' USER_AGENT      details of the user agent software (Browser)
            ' SERVER_PROTOCOLL name of the protocol for the session (HTTP/0.9 or HTTP/1.0)
            ' HTTP_REFERER    URL of the previous page
            ' PATH_INFO       name of the command script
            ' PATH_TRANSLATED name of the command script (same as PATH_INFO but translated)
            ' QUERY_STRING    information that follows a ? in the script
            ' ACTIVECAMS      list of camera numbers of active cameras separed by commas (10,12,13,15)
            ' CAMNAMES         list of camera names of active cameras
            ' CAMNR            camera number of active camera
            ' CAMNAME          name of active camera
            ' CAMFOLDER        local save path of current active camera
            ' CAMRESOLUTION        output size of current active cam
            ' CAMFPS           value of frames per second of current active camera
            ' 
            '
            If debugactive Then
                logger.write("handle_commands")
            End If

            Dim acams As String = ""
            Dim outputsize As String = ""
            Dim cam_scripts As String = ""
            Dim framerates As String = ""
            Dim camfolder As String = ""
            Dim activecams As String = ""
            Dim camnames As String = ""
            Dim count As Integer
            Dim dangerousparams As Boolean

            'get active cameras
            Try
                For count = 0 To 10
                    If fvcx(count) IsNot Nothing Then
                        If (fvcx(count).cam_property.active) Then
                            activecams &= Trim(Str(count)) & ","
                            camnames &= fvcx(count).camName() & ","
                        End If
                    End If
                Next
                If config.PublicScreen Then
                    activecams &= "99,"
                    camnames &= "Screen,"
                End If
                outputsize = fvcx(camnr).cam_property.outputsize
                framerates = fvcx(camnr).cam_property.framerates
                camfolder = fvcx(camnr).localsave_property.LocalSaveDir
            Catch
            End Try

            System.Environment.SetEnvironmentVariable("PATH_INFO", request)
            System.Environment.SetEnvironmentVariable("PATH_TRANSLATED", CurrentCommands(requestcommand).command)
            System.Environment.SetEnvironmentVariable("REMOTE_ADDR", address)
            System.Environment.SetEnvironmentVariable("REQUEST_METHOD", method)
            System.Environment.SetEnvironmentVariable("SCRIPT_NAME", CurrentCommands(requestcommand).command)
            System.Environment.SetEnvironmentVariable("USER_AGENT", browser)
            System.Environment.SetEnvironmentVariable("SERVER_PROTOCOLL", httpversion)
            System.Environment.SetEnvironmentVariable("HTTP_REFERER", referer)
            System.Environment.SetEnvironmentVariable("SCRIPT_FILENAME", CurrentCommands(requestcommand).command)
            System.Environment.SetEnvironmentVariable("ACTIVECAMS", activecams)
            System.Environment.SetEnvironmentVariable("CAMNAMES", camnames)

            If (camnr > -1) AndAlso (camnr < 10) AndAlso (fvcx(camnr) IsNot Nothing) Then
                System.Environment.SetEnvironmentVariable("CAMNR", Trim(Str(camnr)))
                System.Environment.SetEnvironmentVariable("CAMNAME", fvcx(camnr).camName())
                System.Environment.SetEnvironmentVariable("CAMFOLDER", camfolder)
                System.Environment.SetEnvironmentVariable("CAMRESOLUTION", outputsize)
                System.Environment.SetEnvironmentVariable("CAMFPS", framerates)
            Else
                System.Environment.SetEnvironmentVariable("CAMNR", "")
                System.Environment.SetEnvironmentVariable("CAMNAME", "")
                System.Environment.SetEnvironmentVariable("CAMFOLDER", "")
                System.Environment.SetEnvironmentVariable("CAMRESOLUTION", "")
                System.Environment.SetEnvironmentVariable("CAMFPS", "")
            End If


            Dim newparams As String = ""
            If params.Length > 0 Then
                newparams = System.Web.HttpUtility.UrlDecode(params)
            End If
            'check parameters for possible hacking
            If newparams.IndexOf("&") > -1 Then
                contents = vbNewLine & "Parameters omitted, containted & which can do harm (multiple commands)" _
                     & vbNewLine _
                     & "<br>use + to seperate parameters to scripts"
                newparams = ""
                dangerousparams = True
            End If
            If newparams.IndexOf(">") > -1 Then
                contents = vbNewLine & "Parameters omitted, containted redirection which can do harm (overwrite files)" _
                     & vbNewLine _
                     & "<br>use a script do do redirection"
                newparams = ""
                dangerousparams = True
            End If
            If newparams.IndexOfAny(New Char() {"|"c, "<"c, ControlChars.Cr, ControlChars.Lf}) > -1 Then
                contents = vbNewLine & "Parameters omitted, containted pipe, input redirection or line break which can do harm (multiple commands)" _
                     & vbNewLine _
                     & "<br>use + to seperate parameters to scripts"
                newparams = ""
                dangerousparams = True
            End If


            System.Environment.SetEnvironmentVariable("QUERY_STRING", newparams)


            If contents = "" Then  'no input contents yet; not multicommand
                Try
                    If CurrentCommands(requestcommand).show = "None" Then
                        Shell(CurrentCommands(requestcommand).command & " " & CurrentCommands(requestcommand).parameter & " " & newparams, AppWinStyle.NormalNoFocus)
                    Else
                        If CurrentCommands(requestcommand).show <> "Html" Then mimetype = "text/plain"
                        contents = command_results(CurrentCommands(requestcommand).command, CurrentCommands(requestcommand).parameter & " " & newparams)
                    End If
                    dangerousparams = True
                Catch ex As Exception
                    contents = "<h2>Command " & Str(count + 1) & " Error </h2>" & ex.Message _
                        & "<br><pre>" & ex.Message & "</pre>"
                End Try
            End If

            Return dangerousparams 'do not repeat this command

        End Function

        Private Function Proxy_Authenticated(ByVal realm As String, ByVal request As String) As String()
            Dim authenticated As Boolean
            Dim authinfo(1) As String
            authinfo(0) = ""
            authinfo(1) = ""
            'removed as will lead to ddos attack
            authenticated = True
            authinfo = getAuthInfo(content)
            Return authinfo
        End Function

        Public Function proxy_fixhtml(ByVal htmlText As String) As String
            'fix absolute urls in response to point to proxy
            'can return htmlText if nothing to change
            Dim pattern As String
            Dim phostname As String = ""
            Dim ppathname As String = ""
            Dim pport As String = ""
            Dim i As Integer = 0
            Dim src As String = htmlText
            Dim match As Text.RegularExpressions.Match
            Dim newurl As String = ""
            Dim offset As Integer = 0
            Try
                Dim Proxyurl = New Uri(CurrentProxies(requestproxy).URL)
                Dim purl As String = Proxyurl.AbsoluteUri
                phostname = "http://" + Proxyurl.Host
                pport = Proxyurl.Port.ToString
                If CurrentProxies(requestproxy).URL.IndexOf(pport) > -1 Then
                    phostname = phostname & ":" & pport
                End If
                ppathname = Proxyurl.AbsolutePath
                Dim serveraddress As String = "/" & CurrentProxies(requestproxy).address
                If Not serveraddress.EndsWith("/") Then serveraddress &= "/"

                Dim QueryRegex As Regex = New Regex("(src|href|.location)\s*=\s*(?:""(?<1>[^""]*)""|(?<1>\S+))", RegexOptions.Compiled Or RegexOptions.IgnoreCase Or RegexOptions.Multiline)

                match = QueryRegex.Match(src)
                Do While match.Success
                    'the value is here: match.Groups(1).Value
                    newurl = match.Groups(1).Value
                    'replace based on hostname
                    If newurl.IndexOf(phostname) > -1 Then newurl = newurl.Replace(phostname, "")
                    'replace in relative references
                    If newurl.IndexOf(ppathname) > -1 Then newurl = newurl.Replace(ppathname, "")
                    'replace absolute references
                    If newurl.StartsWith("/") Then
                        newurl = newurl.Substring(1)
                    End If
                    newurl = serveraddress & newurl
                    src = src.Substring(0, match.Groups(1).Index + offset) + newurl + src.Substring(match.Groups(1).Index + offset + match.Groups(1).Value.Length)
                    offset += newurl.Length - match.Groups(1).Value.Length
                    match = match.NextMatch()
                Loop
            Catch ex As Exception
                If debugactive Then
                    logger.write("Error in proxy_fixhtml: " & ex.Message)
                End If
                Return htmlText
            End Try

            Return src
        End Function

        Private Function handle_proxy(ByVal requestproxy As Integer) As Boolean
            'proxy handling
            'supports proxy configurations in Accestations/proxies
            'configurations have a name and an adress
            'url address is like /webservers/medewerkers
            'proxy serves a proxied webserver on URL *CurrentProxies(requestproxy).URL) including 401 handling
            'relative links in web pages from the proxied webserver are relative to this address
            'proxied requests from proxied webserver are requested again from main server
            'the addres is substituted in the request, the rest of the request found is simply requested again from the main server
            'HTTP_X_FORWARDED_FOR is added to allow network restriction in the proxied server based on the original client address

            If debugactive Then
                logger.write("handle_proxy")
            End If

            Dim Authinfo(1) As String
            Dim BytesRead As Integer
            Dim x As Integer
            Dim b(0) As Byte
            Authinfo = Proxy_Authenticated(CurrentProxies(requestproxy).name, request)

            Dim success As Boolean
            Try
                Dim request1 As HttpWebRequest
                Dim response1 As WebResponse
                Dim data() As Byte
                Dim bufsize As Integer
                Dim returnvalue() As Byte
                Dim databytesread As Integer
                Dim bytestoread As Integer

                Dim i As Integer
                Dim tosend As String
                Dim contentlength As Integer
                Dim proxyreader As StreamReader
                Dim proxystring As String
                Dim newserver As String
                Dim newrequest As String
                newserver = CurrentProxies(requestproxy).URL

                newrequest = CurrentProxies(requestproxy).address
                newrequest = orequest.Substring(1).Replace(newrequest, newserver)
                'newrequest contain the absolute address of the element requested
                'by replacing the form box address with the webserver address

                Dim proxyurl As Uri

                If params.Length > 0 Then
                    proxyurl = New Uri(newrequest & "?" & params)
                Else
                    proxyurl = New Uri(newrequest)
                End If

                'Setup the request
                request1 = HttpWebRequest.Create(proxyurl)

                request1.Headers.Add("X-Forwarded-For", address)

                request1.Timeout = 30000
                request1.UserAgent = config.Projectinfo

                If Authinfo(1) > "" Then
                    ' username and password included in request in formt user:passwd
                    request1.Credentials = New NetworkCredential(Authinfo(0), Authinfo(1))
                End If
                'Get the response
                response1 = request1.GetResponse
                Try
                databytesread = 0
                x = 0
                bufsize = 0
                contentlength = response1.ContentLength
                mimetype = response1.ContentType
                Dim headers As String

                ' The body is passed on whole, not in chunks.
                response1.Headers.Remove("Transfer-Encoding")
                headers = ""
                i = 0
                Do While i < response1.Headers.Count
                    headers &= response1.Headers.Keys.Item(i) & ":" & response1.Headers.Item(i)
                    i += 1
                    If i < response1.Headers.Count Then
                        headers &= vbNewLine
                    End If
                Loop
                Send(httpversion & " " & returncode & vbNewLine _
                          & cookies & headers & vbNewLine _
                          & vbNewLine)
                If contentlength <> 0 Then
                    If mimetype.ToLower.IndexOf("text") > -1 Then
                        proxyreader = New StreamReader(response1.GetResponseStream)
                        proxystring = proxyreader.ReadToEnd()
                        Send(proxystring)
                        proxyreader.Close()
                    ElseIf contentlength < 0 Then
                        Dim ms As New MemoryStream()
                        response1.GetResponseStream.CopyTo(ms)
                        Send(ms.ToArray())
                    Else
                        data = New Byte(contentlength - 1) {}
                        BytesRead = contentlength
                        Do
                            bytestoread = contentlength - databytesread
                            If bytestoread > data.Length Then
                                bytestoread = data.Length
                            End If
                            BytesRead = response1.GetResponseStream.Read(data, _
                                0, bytestoread)
                            databytesread += BytesRead
                            If BytesRead > 0 Then
                                returnvalue = New Byte(BytesRead - 1) {}
                                Array.Copy(data, returnvalue, BytesRead)
                                Send(returnvalue)
                            End If
                        Loop Until BytesRead < 1
                    End If
                End If

                response1.GetResponseStream.Close()
                Finally
                    response1.Close()
                End Try
                client_status = 5

                success = True
            Catch ex As System.Net.WebException When TypeOf ex.Response Is System.Net.HttpWebResponse
                Dim response2 As System.Net.HttpWebResponse
                response2 = CType(ex.Response, System.Net.HttpWebResponse)
                retcode = Trim(response2.StatusCode)
                If retcode = "401" Then
                    contents = get401(CurrentProxies(requestproxy).name)
                Else
                    returncode = retcode & " " & response2.StatusDescription
                    contents = ex.Message
                End If
                SendHeader(contents.Length)
                Send(contents)

                success = True
            Catch ex As Exception
                contents = "<h2>Proxy  " & CurrentProxies(requestproxy).name & " Error </h2>" & ex.Message _
                    & "<br><pre>" & ex.Message & "</pre>"
                success = False
            End Try
            Return success
        End Function

        Private Function get404() As String
            'prepare 404 response
            mimetype = "text/html"
            returncode = "404 Not Found"
            retcode = "404"
            Dim newcontents As String = ""

            If File.Exists(config.DataDir & "/404.html") Then
                'use 404.html if present in data dir
                newcontents = read_file(config.DataDir & "/404.html")
            Else
                'provide default response
                newcontents = "<html><body><title>" & config.Projectinfo & ": Broken Link - 404 Error Page</title></head>" & vbNewLine _
                      & "<h1>HTTP 404 Not Found</h1>" & vbNewLine _
                      & "<h3>the page cannot be found</h3>" & vbNewLine _
                      & "<p>Please accept our apologies for this inconvenience. The page <br>" & vbNewLine _
                      & "<b>" & System.Web.HttpUtility.HtmlEncode(orequest) & "</b>" & vbNewLine _
                      & "<br> may have been removed, its name may have changed, or it is temporarily unavailable.</p>" _
                      & "<p><a href=""" & projecturl & """>" & config.Projectinfo & "</a></p>"
            End If
            Return newcontents
        End Function

        Private Sub get302(ByVal request As String)
            'prepare 302 response
            mimetype = "text/html"
            returncode = "302 Moved Temporarily"
            retcode = "302"
            SendHeader("Location: " & request)
        End Sub

        Private Sub get304()
            'prepare 304 response
            'not used, generates problems (empty file with 200 response better)
            returncode = "304 Not Modified"
            retcode = "304"
            SendHeader()
        End Sub

        Private Function get401(ByVal realm As String) As String
            'prepare 401 response
            Dim newcontents As String
            mimetype = "text/html"
            Dim realmstring As String = "RenreNex"
            If realm > "" Then realmstring &= " " & realm
            returncode = "401 Authentication Required" & vbNewLine _
                & "WWW-Authenticate: Basic realm=""" & realmstring & """"
            retcode = "401"
            If File.Exists(config.DataDir & "/401.html") Then
                newcontents = read_file(config.DataDir & "/401.html")
            Else
                newcontents = "<html><head>" & vbNewLine _
           & "<title>401 Authorization Required</title>" & vbNewLine _
           & "</head><body>" & vbNewLine _
           & "<h1>Authorization Required</h1>" & vbNewLine _
           & "<p>This server could not verify that you are authorized to access the document" & vbNewLine _
           & "requested. </p><p>Either you supplied the wrong credentials, or your browser does not understand" & vbNewLine _
           & "how to supply the credentials required</p>" & vbNewLine _
           & "<p><a href=""" & projecturl & """>" & config.Projectinfo & "</a></p></body></html>"
            End If
            Return newcontents
        End Function

        Private Sub processexternal()
            'look for new external files to be returned (if only image is left)
            Dim dotposition As Integer
            Dim filename As String
            Dim newfilename As String
            Dim slashpos As Integer
            Dim imgname As String
            Dim dottedposition As Integer
            Dim found As Boolean
            dotposition = request.LastIndexOf(".")
            filename = request

            'request is still original request
            If dotposition > -1 Then
                'set mimetype for response based on filename extension
                mimetype = GetMimeType(filename)
            End If

            RaiseEvent LogEntry(address & "  " & filename)

            newfilename = filename
            found = False

            dottedposition = filename.LastIndexOf("..")
            If dottedposition > -1 Then
                newfilename = newfilename.Substring(dottedposition + 2)
            End If

            newfilename = newfilename.Replace("/"c, IO.Path.DirectorySeparatorChar)
            filename = newfilename

            newfilename = config.DataDir & IO.Path.DirectorySeparatorChar & newfilename

            If debugactive Then
                logger.write(Str(number) & ": file " & newfilename & "  " & Thread.CurrentThread.GetHashCode)
            End If

            If File.Exists(newfilename) Then
                found = sendfile(newfilename, True, True)
            End If

            If Not found Then
                'try php_cam scripts
                Dim newrequestname As String = ""
                If webphpsupport AndAlso File.Exists(newfilename & "/index.php") Then
                    If request.LastIndexOf("/") = request.Length - 1 Then
                        newrequestname = request & "index.php"
                    Else
                        newrequestname = request & "/index.php"
                    End If
                End If
                If (newrequestname = "") And (File.Exists(newfilename & "/" & config.AutoDoc)) Then
                    If request.LastIndexOf("/") = request.Length - 1 Then
                        newrequestname = request & config.AutoDoc
                    Else
                        newrequestname = request & "/" & config.AutoDoc
                    End If
                End If
                If newrequestname > "" Then
                    If Not newrequestname.StartsWith("/") Then newrequestname = "/" & newrequestname
                    get302(newrequestname)
                    found = True
                End If
            End If

            If Not found Then
                'try for image file in right directory
                slashpos = filename.LastIndexOf(IO.Path.DirectorySeparatorChar)
                If (slashpos > -1) AndAlso (slashpos + 1 < filename.Length) Then
                    imgname = filename.Substring(slashpos + 1)
                Else
                    imgname = filename
                End If
                newfilename = FormGlobals.startpath & "img/" & imgname
                found = sendfile(newfilename, True, True)
            End If
            'end of search for new file

            If Not found Then
                contents = get404()
                SendHeader(contents.Length)
                Send(contents)
                client_status = 5
                If debugactive Then
                    logger.write("handle_files: Error 404 on " & filename)
                End If
            End If

        End Sub

        Public Function get_ssi(ByVal ssi As String, ByVal callerfilename As String, _
        ByRef timemodified As DateTime) As String
            'SSI
            'include 'filename' when filename is found '/filename'
            '(relative to document root) or in same directory as calling file
            ' name cannot contain quotes and must not have slash before it
            'include of a file in a html document
            Dim offset1 As Integer
            Dim offset2 As Integer
            Dim filename As String
            Dim myStream As IO.StreamReader
            Dim newcontents As String
            'new instruction format
            offset1 = ssi.IndexOf("""") + 1
            offset2 = ssi.IndexOf("""", offset1) - 1
            filename = ssi.Substring(offset1, offset2 - offset1 + 1)
            If filename.IndexOf(":") <> 1 Then
                'not a windows filename reference as <c:\...
                If filename.IndexOf("http://") = 0 Then
                    'webpage to be included
                    'copied from get_html
                    Dim url As System.Uri
                    'add ip address and port to locals
                    Dim username As String = ""
                    Dim password As String = ""
                    Dim rg As Regex = New Regex("//(.*):(.*)\@")
                    Dim mt As Match = rg.Match(filename)
                    If mt.Success Then
                        username = mt.Groups(1).Value
                        password = mt.Groups(2).Value
                        filename = filename.Replace(username & ":" & password & "@", "")
                    End If
                    Try
                        url = New Uri(filename)
                    Catch ex As Exception
                        If debugactive Then
                            logger.write("ssi web error" & ex.Message)
                        End If
                        Return "<!--ssi web error" & ex.Message & " -->"
                    End Try
                    Try
                        Dim open_request As HttpWebRequest = WebRequest.Create(url)
                        open_request.Timeout = 1000
                        open_request.UserAgent = config.Projectinfo
                        If username > "" Then open_request.Credentials = New NetworkCredential(username, password)
                        Dim myFileReponse As WebResponse = open_request.GetResponse()
                        Dim myFileStream As New StreamReader(myFileReponse.GetResponseStream(), Encoding.ASCII)
                        'Get the http stream form the server
                        newcontents = myFileStream.ReadToEnd()
                        'Read the http stream for our document
                        Dim headers As WebHeaderCollection = myFileReponse.Headers
                        Dim lastpart As Date = headers("Date")
                        If lastpart > timemodified Then timemodified = lastpart
                        myFileStream.Close()
                        Return newcontents
                    Catch ex As Exception
                        If debugactive Then
                            logger.write("ssi streamreader web " & ex.Message)
                        End If
                        Return "<!--ssi web ssi web error " & ex.Message & " -->"
                    End Try
                End If
                If filename.IndexOf("/") = 0 Then
                    'filename is absolute from documentroot
                    filename = config.DataDir & filename
                Else
                    'file is in the same directory as the calling file
                    filename = callerfilename.Substring(0, callerfilename.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1) & filename
                End If

            End If

            'Process the ssi
            Try
                myStream = New IO.StreamReader(filename)
                newcontents = myStream.ReadToEnd()
                myStream.Close()
                Dim fi As New FileInfo(filename)
                If fi.LastWriteTimeUtc > timemodified Then timemodified = fi.LastWriteTimeUtc
            Catch ex As Exception
                newcontents = "<!-- ssi error file " & filename & " :" & ex.Message & " -->" & vbNewLine
            End Try
            Return newcontents
        End Function

        Public Function get_exec(ByVal ssi As String, ByVal callerfilename As String) As String
            ' execute a command as a ssi (many) gets.
            Dim offset1 As Integer
            Dim offset2 As Integer
            Dim filename As String
            Dim newcontents As String
            'new instruction format
            offset1 = ssi.IndexOf("""") + 1
            offset2 = ssi.IndexOf("""", offset1) - 1
            filename = ssi.Substring(offset1, offset2 - offset1 + 1)
            newcontents = command_results(filename)
            Return newcontents
        End Function

    End Class   'end of ClientHandler class
End Namespace
