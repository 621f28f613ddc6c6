Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Globalization

Namespace Utilities.FTP

    ''' <summary>
    ''' The program's FTP calls, each one request of System.Net.FtpWebRequest. Remote paths may be
    ''' joined with "/" or "\"; both reach the server as "/".
    ''' Failures come back to the callers as WebException.
    ''' </summary>
    Public Class FTPclient

#Region "Progress events"

        ''' <summary>
        ''' Raised by UploadWithPercentage on the thread that calls it: once per block sent, then
        ''' once more with Finished set and Percent 100 when the server has the file.
        ''' </summary>
        Public Class FTPProgressEventArgs
            Inherits EventArgs

            Private _fileName As String
            Private _percent As Integer
            Private _totalDataread As Long
            Private _finished As Boolean

            Public Sub New(ByVal fileName As String, ByVal percent As Integer, ByVal totalDataread As Long, ByVal finished As Boolean)
                _fileName = fileName
                _percent = percent
                _totalDataread = totalDataread
                _finished = finished
            End Sub

            ''' <summary>The local file's name without its folder, as the transfer list shows it.</summary>
            Public ReadOnly Property FileName() As String
                Get
                    Return _fileName
                End Get
            End Property

            Public ReadOnly Property Percent() As Integer
                Get
                    Return _percent
                End Get
            End Property

            ''' <summary>Bytes sent so far.</summary>
            Public ReadOnly Property TotalDataread() As Long
                Get
                    Return _totalDataread
                End Get
            End Property

            Public ReadOnly Property Finished() As Boolean
                Get
                    Return _finished
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Raised by DownloadWithPercentage on the thread that calls it, once per block received.
        ''' </summary>
        Public Class FTPProgressEArgs
            Inherits EventArgs

            Private _percent As Integer
            Private _totalDataread As Long

            Public Sub New(ByVal percent As Integer, ByVal totalDataread As Long)
                _percent = percent
                _totalDataread = totalDataread
            End Sub

            Public ReadOnly Property Percent() As Integer
                Get
                    Return _percent
                End Get
            End Property

            ''' <summary>Bytes received so far.</summary>
            Public ReadOnly Property TotalDataread() As Long
                Get
                    Return _totalDataread
                End Get
            End Property
        End Class

        Public Delegate Sub FTPProgressHandler(ByVal e As FTPProgressEventArgs)

        Public Event FTPProgress As FTPProgressHandler
        Public Event FtpDownloadProgress(ByVal e As FTPProgressEArgs)

#End Region

#Region "Connection"

        Private Const BufferSize As Integer = 8192

        Private _hostname As String
        Private _username As String
        Private _password As String
        Private _keepAlive As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' hostname is "host", "host:port" or "ftp://host", with or without a trailing "/".
        ''' keepAlive is handed to every request (the callers pass False: one connection per call).
        ''' </summary>
        Public Sub New(ByVal hostname As String, ByVal username As String, ByVal password As String, ByVal keepAlive As Boolean)
            _hostname = hostname
            _username = username
            _password = password
            _keepAlive = keepAlive
        End Sub

        Public Property Hostname() As String
            Get
                Return _hostname
            End Get
            Set(ByVal value As String)
                _hostname = value
            End Set
        End Property

        Public Property Username() As String
            Get
                Return _username
            End Get
            Set(ByVal value As String)
                _username = value
            End Set
        End Property

        Public Property Password() As String
            Get
                Return _password
            End Get
            Set(ByVal value As String)
                _password = value
            End Set
        End Property

        ''' <summary>
        ''' "\" becomes "/" and repeated "/" become one, so "/pub/\img\a.txt" is "/pub/img/a.txt".
        ''' A path without a leading "/" is taken from the login folder.
        ''' </summary>
        Private Shared Function CleanPath(ByVal path As String) As String
            If path Is Nothing Then path = ""
            path = path.Replace("\", "/")
            Do While path.Contains("//")
                path = path.Replace("//", "/")
            Loop
            Return path
        End Function

        ''' <summary>
        ''' The request address: each part of the path is escaped, so names with spaces, "#" or "%"
        ''' reach the server as they are.
        ''' </summary>
        Private Function GetUri(ByVal path As String) As Uri
            Dim host As String = _hostname.Trim()
            If host.ToLower().StartsWith("ftp://") Then host = host.Substring(6)
            host = host.TrimEnd("/"c)

            Dim parts() As String = CleanPath(path).TrimStart("/"c).Split("/"c)
            For i As Integer = 0 To parts.Length - 1
                parts(i) = Uri.EscapeDataString(parts(i))
            Next
            Return New Uri("ftp://" & host & "/" & String.Join("/", parts))
        End Function

        Private Function GetRequest(ByVal path As String, ByVal method As String) As FtpWebRequest
            Dim request As FtpWebRequest = CType(WebRequest.Create(GetUri(path)), FtpWebRequest)
            request.Credentials = New NetworkCredential(_username, _password)
            request.KeepAlive = _keepAlive
            request.UseBinary = True
            request.UsePassive = True
            request.Method = method
            Return request
        End Function

        ''' <summary>Runs a request that carries no data and closes its reply.</summary>
        Private Sub Execute(ByVal request As FtpWebRequest)
            Dim response As FtpWebResponse = CType(request.GetResponse(), FtpWebResponse)
            response.Close()
        End Sub

        Private Shared Function PercentOf(ByVal done As Long, ByVal total As Long) As Integer
            If total <= 0 Then Return 100
            Return CInt(Math.Min(100L, done * 100L \ total))
        End Function

#End Region

#Region "Listing"

        ''' <summary>
        ''' The folder's detailed (LIST) listing, one FTPfileInfo per line the parser reads.
        ''' doDateTimeStamp: the callers pass False; the dates come from the listing itself.
        ''' </summary>
        Public Function ListDirectoryDetail(ByVal directory As String, ByVal doDateTimeStamp As Boolean) As FTPdirectory
            Dim path As String = CleanPath(directory)
            If Not path.EndsWith("/") Then path &= "/"

            Dim request As FtpWebRequest = GetRequest(path, WebRequestMethods.Ftp.ListDirectoryDetails)
            Dim text As String
            Using response As FtpWebResponse = CType(request.GetResponse(), FtpWebResponse)
                Using reader As New StreamReader(response.GetResponseStream())
                    text = reader.ReadToEnd()
                End Using
            End Using
            Return New FTPdirectory(text)
        End Function

        ''' <summary>
        ''' True when the server gives a date for the path (MDTM: a file). A missing path or a
        ''' folder gives False; other failures are thrown. (SIZE is refused in ASCII mode, and the
        ''' request sends no TYPE before it.)
        ''' </summary>
        Public Function FtpFileExists(ByVal filename As String) As Boolean
            Try
                Execute(GetRequest(filename, WebRequestMethods.Ftp.GetDateTimestamp))
                Return True
            Catch ex As WebException
                Dim response As FtpWebResponse = TryCast(ex.Response, FtpWebResponse)
                If response IsNot Nothing AndAlso response.StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable Then
                    Return False
                End If
                Throw
            End Try
        End Function

#End Region

#Region "Folders and files"

        ''' <summary>
        ''' Makes the folder. A folder that is already there is left as it is and gives False, so
        ''' uploading a folder a second time goes on into it.
        ''' </summary>
        Public Function FtpCreateDirectory(ByVal dirpath As String) As Boolean
            Try
                Execute(GetRequest(dirpath, WebRequestMethods.Ftp.MakeDirectory))
                Return True
            Catch ex As WebException
                If DirectoryExists(dirpath) Then Return False
                Throw
            End Try
        End Function

        Private Function DirectoryExists(ByVal dirpath As String) As Boolean
            Dim path As String = CleanPath(dirpath)
            If Not path.EndsWith("/") Then path &= "/"
            Try
                Execute(GetRequest(path, WebRequestMethods.Ftp.ListDirectory))
                Return True
            Catch ex As WebException
                Return False
            End Try
        End Function

        Public Function FtpDeleteDirectory(ByVal dirpath As String) As Boolean
            Execute(GetRequest(dirpath, WebRequestMethods.Ftp.RemoveDirectory))
            Return True
        End Function

        Public Function FtpDelete(ByVal filename As String) As Boolean
            Execute(GetRequest(filename, WebRequestMethods.Ftp.DeleteFile))
            Return True
        End Function

        ''' <summary>
        ''' sourceFilename is a path; newName is a bare name, kept in the same folder, since the
        ''' request goes into that folder first ("/pub/a.txt", "b.txt" gives "/pub/b.txt").
        ''' </summary>
        Public Function FtpRenameFile(ByVal sourceFilename As String, ByVal newName As String) As Boolean
            Dim request As FtpWebRequest = GetRequest(CleanPath(sourceFilename).TrimEnd("/"c), WebRequestMethods.Ftp.Rename)
            request.RenameTo = CleanPath(newName)
            Execute(request)
            Return True
        End Function

        ''' <summary>Same as FtpRenameFile, for a folder.</summary>
        Public Function FtpRenameDirectory(ByVal sourceDirectory As String, ByVal newName As String) As Boolean
            Return FtpRenameFile(sourceDirectory, newName)
        End Function

#End Region

#Region "Upload"

        ''' <summary>Stores the local file under targetFilename, without progress events.</summary>
        Public Function Upload(ByVal localFilename As String, ByVal targetFilename As String) As Boolean
            Return UploadWithPercentage(New FileInfo(localFilename), targetFilename, False)
        End Function

        ''' <summary>
        ''' Stores fi under targetFilename and raises FTPProgress after each block, then once with
        ''' Finished and 100 percent when the server has confirmed the file.
        ''' </summary>
        Public Function UploadWithPercentage(ByVal fi As FileInfo, ByVal targetFilename As String) As Boolean
            Return UploadWithPercentage(fi, targetFilename, True)
        End Function

        Private Function UploadWithPercentage(ByVal fi As FileInfo, ByVal targetFilename As String, ByVal raiseProgress As Boolean) As Boolean
            Dim request As FtpWebRequest = GetRequest(targetFilename, WebRequestMethods.Ftp.UploadFile)
            Dim total As Long = 0
            Using fs As FileStream = fi.OpenRead()
                Dim length As Long = fs.Length
                request.ContentLength = length
                Using rs As Stream = request.GetRequestStream()
                    Dim buffer(BufferSize - 1) As Byte
                    Dim read As Integer = fs.Read(buffer, 0, buffer.Length)
                    Do While read > 0
                        rs.Write(buffer, 0, read)
                        total += read
                        If raiseProgress Then
                            RaiseEvent FTPProgress(New FTPProgressEventArgs(fi.Name, PercentOf(total, length), total, False))
                        End If
                        read = fs.Read(buffer, 0, buffer.Length)
                    Loop
                End Using
            End Using
            Execute(request)
            If raiseProgress Then
                RaiseEvent FTPProgress(New FTPProgressEventArgs(fi.Name, 100, total, True))
            End If
            Return True
        End Function

#End Region

#Region "Download"

        ''' <summary>Fetches sourceFilename into localFilename, without progress events.</summary>
        Public Function Download(ByVal sourceFilename As String, ByVal localFilename As String, ByVal permitOverwrite As Boolean) As Boolean
            Return DownloadWithPercentage(sourceFilename, New FileInfo(localFilename), permitOverwrite, False)
        End Function

        ''' <summary>
        ''' Fetches sourceFilename into targetFI and raises FtpDownloadProgress after each block.
        ''' The percentage is taken against the file's size in its folder's listing.
        ''' </summary>
        Public Function DownloadWithPercentage(ByVal sourceFilename As String, ByVal targetFI As FileInfo, ByVal permitOverwrite As Boolean) As Boolean
            Return DownloadWithPercentage(sourceFilename, targetFI, permitOverwrite, True)
        End Function

        Private Function DownloadWithPercentage(ByVal sourceFilename As String, ByVal targetFI As FileInfo, ByVal permitOverwrite As Boolean, ByVal raiseProgress As Boolean) As Boolean
            If targetFI.Exists AndAlso Not permitOverwrite Then
                Throw New IOException("The file " & targetFI.FullName & " already exists")
            End If

            Dim length As Long = 0
            If raiseProgress Then
                Dim source As String = CleanPath(sourceFilename)
                Dim name As String = source.Substring(source.LastIndexOf("/"c) + 1)
                For Each info As FTPfileInfo In ListDirectoryDetail(source.Substring(0, source.Length - name.Length), False).GetFiles()
                    If info.Filename = name Then length = info.Size
                Next
            End If

            Dim request As FtpWebRequest = GetRequest(sourceFilename, WebRequestMethods.Ftp.DownloadFile)
            Dim total As Long = 0
            Using response As FtpWebResponse = CType(request.GetResponse(), FtpWebResponse)
                Using rs As Stream = response.GetResponseStream()
                    Using fs As FileStream = New FileStream(targetFI.FullName, FileMode.Create, FileAccess.Write)
                        Dim buffer(BufferSize - 1) As Byte
                        Dim read As Integer = rs.Read(buffer, 0, buffer.Length)
                        Do While read > 0
                            fs.Write(buffer, 0, read)
                            total += read
                            If raiseProgress Then
                                RaiseEvent FtpDownloadProgress(New FTPProgressEArgs(PercentOf(total, length), total))
                            End If
                            read = rs.Read(buffer, 0, buffer.Length)
                        Loop
                    End Using
                End Using
            End Using
            ' An empty file sends no block, so its row still gets its 100.
            If raiseProgress AndAlso total = 0 Then
                RaiseEvent FtpDownloadProgress(New FTPProgressEArgs(100, 0))
            End If
            Return True
        End Function

#End Region

    End Class

    ''' <summary>
    ''' The entries of one folder's detailed listing, in the server's order.
    ''' </summary>
    Public Class FTPdirectory
        Inherits List(Of FTPfileInfo)

        Friend Sub New()
        End Sub

        ''' <summary>Reads the listing line by line; lines that are no entry ("total 12") are skipped.</summary>
        Friend Sub New(ByVal listing As String)
            For Each line As String In listing.Replace(vbCr, "").Split(CChar(vbLf))
                Dim info As FTPfileInfo = FTPfileInfo.Parse(line)
                If info IsNot Nothing Then Me.Add(info)
            Next
        End Sub

        ''' <summary>All files (not folders or links).</summary>
        Public Function GetFiles() As FTPdirectory
            Return GetFiles("")
        End Function

        ''' <summary>The files whose Extension is ext (without the dot, any case); "" gives all files.</summary>
        Public Function GetFiles(ByVal ext As String) As FTPdirectory
            Dim result As New FTPdirectory
            For Each info As FTPfileInfo In Me
                If Not info.IsDirectory AndAlso (String.IsNullOrEmpty(ext) OrElse String.Equals(info.Extension, ext.TrimStart("."c), StringComparison.OrdinalIgnoreCase)) Then
                    result.Add(info)
                End If
            Next
            Return result
        End Function

        ''' <summary>The folders and the links ("name -> target"; the callers pass over those).</summary>
        Public Function GetDirectories() As FTPdirectory
            Dim result As New FTPdirectory
            For Each info As FTPfileInfo In Me
                If info.IsDirectory Then result.Add(info)
            Next
            Return result
        End Function
    End Class

    ''' <summary>
    ''' One line of a Unix-style listing, e.g.
    ''' "-rw-r--r--   1 owner group 12 Jan 01  2025 a.txt" or
    ''' "drwxrwxrwx   2 owner group 4096 Dec 15 21:52 some dir".
    ''' </summary>
    Public Class FTPfileInfo

        Private Shared ReadOnly UnixLine As New Regex( _
            "^(?<type>[-dlbcps])(?<perm>[-rwxsStTl]{9})\S*\s+\d+\s+\S+\s+\S+\s+(?<size>\d+)\s+" & _
            "(?<month>[A-Za-z]{3})\s+(?<day>\d{1,2})\s+(?<timeyear>\d{1,2}:\d{2}|\d{4})\s(?<name>.+)$")

        Private _filename As String
        Private _size As Long
        Private _fileDateTime As Date
        Private _permission As String
        Private _isDirectory As Boolean

        ''' <summary>The name as listed; a link keeps its " -> target" part.</summary>
        Public ReadOnly Property Filename() As String
            Get
                Return _filename
            End Get
        End Property

        Public ReadOnly Property Size() As Long
            Get
                Return _size
            End Get
        End Property

        Public ReadOnly Property FileDateTime() As Date
            Get
                Return _fileDateTime
            End Get
        End Property

        ''' <summary>The nine letters after the type, e.g. "rwxr-xr-x".</summary>
        Public ReadOnly Property Permission() As String
            Get
                Return _permission
            End Get
        End Property

        ''' <summary>What follows the last dot of the name, without the dot; "" for none.</summary>
        Public ReadOnly Property Extension() As String
            Get
                Dim i As Integer = _filename.LastIndexOf("."c)
                If i < 0 Then Return ""
                Return _filename.Substring(i + 1)
            End Get
        End Property

        ''' <summary>Folders and links ("d" and "l").</summary>
        Friend ReadOnly Property IsDirectory() As Boolean
            Get
                Return _isDirectory
            End Get
        End Property

        ''' <summary>The entry on the line, or Nothing when the line is no Unix entry.</summary>
        Friend Shared Function Parse(ByVal line As String) As FTPfileInfo
            Dim m As Match = UnixLine.Match(line)
            If Not m.Success Then Return Nothing

            Dim info As New FTPfileInfo
            info._filename = m.Groups("name").Value
            info._size = Long.Parse(m.Groups("size").Value)
            info._permission = m.Groups("perm").Value
            Dim type As String = m.Groups("type").Value
            info._isDirectory = (type = "d" OrElse type = "l")

            ' "Dec 15 21:52" is within the last half year: this year, or last year if that would
            ' lie ahead. "Jan 01  2025" names its year and no time.
            Dim month As String = m.Groups("month").Value
            Dim day As Integer = Integer.Parse(m.Groups("day").Value)
            Dim timeyear As String = m.Groups("timeyear").Value
            Dim monthNo As Integer = DateTime.ParseExact(month, "MMM", CultureInfo.InvariantCulture).Month
            If timeyear.Contains(":") Then
                Dim hm() As String = timeyear.Split(":"c)
                Dim stamp As New Date(Date.Now.Year, monthNo, day, Integer.Parse(hm(0)), Integer.Parse(hm(1)), 0)
                If stamp > Date.Now.AddDays(1) Then stamp = stamp.AddYears(-1)
                info._fileDateTime = stamp
            Else
                info._fileDateTime = New Date(Integer.Parse(timeyear), monthNo, day)
            End If
            Return info
        End Function

    End Class

End Namespace
