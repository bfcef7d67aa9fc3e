Imports System.Diagnostics
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' Starts the site the README's way (bash start.sh), and stops it when the tests end.
''' </summary>
Public Class Site
    Implements IDisposable

    Public Const Port As Integer = 8097
    Public Shared ReadOnly Root As String = FindRoot(AppDomain.CurrentDomain.BaseDirectory)
    Public Shared ReadOnly FilesFolder As String = Path.Combine(Root, "001_GenericTreeDemo", "src", "files")
    Private ReadOnly server As Process

    Public Sub New()
        server = Process.Start(New ProcessStartInfo("bash", "start.sh " & Port) With {.WorkingDirectory = Root, .UseShellExecute = False})
        Dim lastError As Exception = Nothing
        For attempt As Integer = 1 To 180
            If server.HasExited Then Exit For
            Try
                Dim page As New SitePage()
                Exit Sub
            Catch ex As Exception
                lastError = ex
                Threading.Thread.Sleep(1000)
            End Try
        Next
        Dispose()
        Throw New TimeoutException("the site did not answer", lastError)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not server.HasExited Then Process.Start("kill", "-TERM " & server.Id).WaitForExit()
        server.WaitForExit(30000)
    End Sub

    Private Shared Function FindRoot(ByVal folder As String) As String
        Do Until File.Exists(Path.Combine(folder, "start.sh"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return folder
    End Function
End Class

''' <summary>
''' One browser session on the page: it keeps the last page's form fields and posts
''' them back with the changes a user makes, as a browser posts the form.
''' </summary>
Public Class SitePage
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})
    Public Html As String
    Public ReadOnly Fields As New Dictionary(Of String, String)

    Public Sub New()
        Load(client.GetAsync(Url).Result)
    End Sub

    Private Shared ReadOnly Url As String = "http://127.0.0.1:" & Site.Port & "/Default.aspx"

    ''' <summary>Posts the form; eventTarget names a dropdown's postback, or a button's name is given as a field.</summary>
    Public Sub Post(ByVal eventTarget As String, ByVal ParamArray changes As String())
        Dim form As New Dictionary(Of String, String)(Fields)
        form("__EVENTTARGET") = eventTarget
        For i As Integer = 0 To changes.Length - 1 Step 2
            form(changes(i)) = changes(i + 1)
        Next
        Load(client.PostAsync(Url, New FormUrlEncodedContent(form)).Result)
    End Sub

    ''' <summary>The node keys in the order their boxes are drawn.</summary>
    Public Function NodeKeys() As String()
        Return Regex.Matches(Html, "<br />ID : ([0-9a-f-]{36})").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    ''' <summary>How many divs are open where the node's box is drawn.</summary>
    Public Function Depth(ByVal key As String) As Integer
        Dim before As String = Html.Substring(0, Html.IndexOf("ID : " & key))
        Return Regex.Matches(before, "<div").Count - Regex.Matches(before, "</div>").Count
    End Function

    ''' <summary>Fills each text box that the page shows for the suffix with its property's name and a tag.</summary>
    Public Function Typed(ByVal suffix As String, ByVal tag As String) As String()
        Dim boxes As String() = Fields.Keys.Where(Function(k) k.StartsWith("tb") AndAlso k.EndsWith("_" & suffix)).ToArray()
        Return boxes.SelectMany(Function(k) {k, k.Substring(2, k.Length - 3 - suffix.Length) & " " & tag}).ToArray()
    End Function

    Private Sub Load(ByVal response As HttpResponseMessage)
        Html = response.Content.ReadAsStringAsync().Result
        Assert.True(response.IsSuccessStatusCode, Html)
        Fields.Clear()
        For Each input As Match In Regex.Matches(Html, "<input [^>]*>")
            If Regex.IsMatch(input.Value, "type=""(hidden|text)""") Then Fields(Attribute(input.Value, "name")) = Attribute(input.Value, "value")
        Next
        For Each list As Match In Regex.Matches(Html, "<select name=""([^""]+)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim options As MatchCollection = Regex.Matches(list.Groups(2).Value, "<option( selected=""selected"")? value=""([^""]*)""")
            Dim chosen = options.Cast(Of Match)().FirstOrDefault(Function(o) o.Groups(1).Success)
            Fields(list.Groups(1).Value) = WebUtility.HtmlDecode(If(chosen, options(0)).Groups(2).Value)
        Next
    End Sub

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Return WebUtility.HtmlDecode(Regex.Match(tag, " " & name & "=""([^""]*)""").Groups(1).Value)
    End Function
End Class
