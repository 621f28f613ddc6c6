Imports System.Net
Imports System.Runtime.InteropServices
Imports FtpUpgradeKit.Utilities.FTP
' FtpUpgradeKit.FTPClient (the main window) would hide the FTP code's FTPclient here.
Imports Client = FtpUpgradeKit.Utilities.FTP.FTPclient

''' <summary>
''' The program's FTP code against the test server: one round trip of each operation, and the
''' rules of the listing parser on what the server really lists. Each test works in a folder of
''' its own, removed after it.
''' </summary>
Public Class FtpTests
    Implements IDisposable

    <DllImport("libc", SetLastError:=True)>
    Private Shared Function chmod(ByVal path As String, ByVal mode As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)>
    Private Shared Function symlink(ByVal target As String, ByVal linkpath As String) As Integer
    End Function

    Private ReadOnly dir As String = NewFtpFolder()
    Private ReadOnly ftp As New Client("ftp://" & FtpHost & "/", FtpUser, FtpPass, False)

    Private Function OnDisk(ByVal name As String) As String
        Return Path.Combine(FtpRoot, dir.Trim("/"c), name)
    End Function

    Private ReadOnly localDirs As New List(Of String)

    Private Function LocalDir() As String
        localDirs.Add(NewLocalFolder())
        Return localDirs.Last()
    End Function

    Private Function LocalFile(ByVal bytes As Byte()) As String
        Dim p As String = Path.Combine(LocalDir(), "up.bin")
        File.WriteAllBytes(p, bytes)
        Return p
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(OnDisk(""), True)
        localDirs.ForEach(Sub(d) Directory.Delete(d, True))
    End Sub

    <Fact>
    Public Sub FoldersAreMadeRenamedAndRemoved()
        Assert.True(ftp.FtpCreateDirectory(dir & "new"))
        ' A folder already there is kept and gives False, so a second folder upload goes on into it.
        Assert.False(ftp.FtpCreateDirectory(dir & "new"))
        Assert.True(ftp.FtpRenameDirectory(dir & "new", "re named"))
        Assert.Equal({"re named"}, ftp.ListDirectoryDetail(dir, False).GetDirectories().Select(Function(d) d.Filename))
        Assert.True(ftp.FtpDeleteDirectory(dir & "re named"))
        Assert.Empty(ftp.ListDirectoryDetail(dir, False))
    End Sub

    <Fact>
    Public Sub HostAndPathFormsReachTheSameFolder()
        ' The saved connections set the host bare, with a folder slash; a path may also be joined with "\".
        Dim other As New Client With {.Hostname = FtpHost & "/", .Username = FtpUser, .Password = FtpPass}
        Assert.True(other.FtpCreateDirectory(dir & "\sub"))
        Assert.True(other.Upload(LocalFile({1, 2, 3}), dir & "\sub\\a.txt"))
        Assert.Equal(New Byte() {1, 2, 3}, File.ReadAllBytes(OnDisk("sub/a.txt")))
        Assert.True(ftp.FtpFileExists(dir.TrimStart("/"c) & "sub/a.txt"))
    End Sub

    <Fact>
    Public Sub UploadAndDownloadReportProgressAsTheBytesGo()
        Dim data(50000) As Byte
        Call New Random(7).NextBytes(data)
        Dim ups As New List(Of Client.FTPProgressEventArgs)
        AddHandler ftp.FTPProgress, Sub(e) ups.Add(e)
        Assert.True(ftp.UploadWithPercentage(New FileInfo(LocalFile(data)), dir & "big.bin"))
        Assert.Equal(data, File.ReadAllBytes(OnDisk("big.bin")))
        Assert.True(ups.Count > 2)
        Assert.All(ups, Sub(e) Assert.Equal("up.bin", e.FileName))
        Assert.Equal(ups.Select(Function(e) e.Percent).OrderBy(Function(p) p), ups.Select(Function(e) e.Percent))
        Assert.Equal({False, True}, ups.Skip(ups.Count - 2).Select(Function(e) e.Finished))
        Assert.Equal(100, ups.Last.Percent)
        Assert.Equal(CLng(data.Length), ups.Last.TotalDataread)

        Dim downs As New List(Of Client.FTPProgressEArgs)
        AddHandler ftp.FtpDownloadProgress, Sub(e) downs.Add(e)
        Dim target As New FileInfo(Path.Combine(LocalDir(), "down.bin"))
        Assert.True(ftp.DownloadWithPercentage(dir & "big.bin", target, False))
        Assert.Equal(data, File.ReadAllBytes(target.FullName))
        Assert.True(downs.Count > 2)
        Assert.Equal(downs.Select(Function(e) e.Percent).OrderBy(Function(p) p), downs.Select(Function(e) e.Percent))
        Assert.Equal(100, downs.Last.Percent)
        Assert.Equal(CLng(data.Length), downs.Last.TotalDataread)

        ' An existing local file is kept unless overwriting is permitted.
        Assert.Throws(Of IOException)(Function() ftp.Download(dir & "big.bin", target.FullName, False))
        File.WriteAllText(target.FullName, "old")
        Assert.True(ftp.Download(dir & "big.bin", target.FullName, True))
        Assert.Equal(data, File.ReadAllBytes(target.FullName))
    End Sub

    <Fact>
    Public Sub FilesAreRenamedInTheirFolderAndDeleted()
        ftp.Upload(LocalFile({42}), dir & "a.txt")
        Assert.True(ftp.FtpFileExists(dir & "a.txt"))
        Assert.True(ftp.FtpRenameFile(dir & "a.txt", "b c.txt"))
        Assert.False(ftp.FtpFileExists(dir & "a.txt"))
        Assert.True(File.Exists(OnDisk("b c.txt")))
        Assert.True(ftp.FtpDelete(dir & "b c.txt"))
        Assert.False(ftp.FtpFileExists(dir & "b c.txt"))
        ' A folder is no file.
        Directory.CreateDirectory(OnDisk("folder"))
        Assert.False(ftp.FtpFileExists(dir & "folder"))
    End Sub

    <Fact>
    Public Sub WrongPasswordIsAWebException()
        Dim wrong As New Client(FtpHost, FtpUser, "not-" & FtpPass, False)
        Dim ex As WebException = Assert.Throws(Of WebException)(Function() wrong.ListDirectoryDetail("/", False))
        Assert.Equal(FtpStatusCode.NotLoggedIn, CType(ex.Response, FtpWebResponse).StatusCode)
    End Sub

    <Fact>
    Public Sub ListingTellsFoldersFilesAndLinksApart()
        Directory.CreateDirectory(OnDisk("sub dir"))
        File.WriteAllBytes(OnDisk("a file.txt"), New Byte(1233) {})
        File.WriteAllText(OnDisk("README"), "x")
        File.WriteAllText(OnDisk("arch.tar.gz"), "x")
        Assert.Equal(0, chmod(OnDisk("a file.txt"), &O640))
        Assert.Equal(0, chmod(OnDisk("README"), &O755))
        Assert.Equal(0, symlink("a file.txt", OnDisk("link")))
        File.SetLastWriteTimeUtc(OnDisk("README"), New Date(2020, 1, 2, 12, 0, 0, DateTimeKind.Utc))

        Dim list As FTPdirectory = ftp.ListDirectoryDetail(dir, False)
        ' Links are listed as "name -> target" with the folders, which the remote lists pass over.
        Assert.Equal({"link -> a file.txt", "sub dir"}, list.GetDirectories().Select(Function(d) d.Filename).OrderBy(Function(n) n))
        Dim files As Dictionary(Of String, FTPfileInfo) = list.GetFiles().ToDictionary(Function(f) f.Filename)
        Assert.Equal({"README", "a file.txt", "arch.tar.gz"}, files.Keys.OrderBy(Function(n) n, StringComparer.Ordinal))

        Assert.Equal("rw-r-----", files("a file.txt").Permission)
        Assert.Equal("rwxr-xr-x", files("README").Permission)
        Assert.Equal(1234L, files("a file.txt").Size)
        Assert.Equal("txt", files("a file.txt").Extension)
        Assert.Equal("gz", files("arch.tar.gz").Extension)
        Assert.Equal("", files("README").Extension)
        ' A date of another year is listed with its year, a recent one with its time.
        Assert.Equal(New Date(2020, 1, 2), files("README").FileDateTime)
        Assert.InRange(files("a file.txt").FileDateTime, Date.Now.AddDays(-1), Date.Now.AddDays(1))

        ' Extensions match without the dot and in any case.
        Assert.Equal("a file.txt", list.GetFiles("TXT").Single().Filename)
        Assert.Equal("arch.tar.gz", list.GetFiles(".gz").Single().Filename)
    End Sub
End Class
