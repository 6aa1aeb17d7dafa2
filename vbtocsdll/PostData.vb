Imports System.IO
Imports System.Net

Public Class PostData
    Public status As String
    Public dataLine As String
    Public postCgi As String = "http://tracker.example/cgi-bin/tracker.pl"
    Public al() As Object
    ''' <summary>
    ''' Requests postCgi with "?" and parString appended. postCgi itself is left as it is, so each
    ''' call on the same instance starts from the same address.
    ''' </summary>
    Public Function GetMethod(parString As String) As Boolean
        Try
            Dim req As WebRequest = WebRequest.Create(New Uri(postCgi & "?" & parString))
            req.Credentials = CredentialCache.DefaultCredentials
            req.Proxy = WebRequest.GetSystemWebProxy()

            ' On success status holds the status description and dataLine the response body; any
            ' exception instead leaves its message in dataLine and returns False.
            Using resp As HttpWebResponse = req.GetResponse()
            status = resp.StatusDescription
            Using dataStream As Stream = resp.GetResponseStream()
            Using reader As New StreamReader(dataStream)
            dataLine = reader.ReadToEnd()
            reader.Close()
            dataStream.Close()
            resp.Close()
            End Using
            End Using
            End Using
            Return True
        Catch e As Exception
            dataLine = e.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same result rules as GetMethod. The query, prefixed with XX=a, is appended to postCgi for
    ''' this call only.
    ''' </summary>
    Public Function PostMethod(parString As String) As Boolean
        Try
            Dim url As String = postCgi & "?XX=a&" & parString
            Dim req As WebRequest = WebRequest.Create(New Uri(url))
            req.Credentials = CredentialCache.DefaultCredentials
            Try
                ' A failure setting the proxy is swallowed and the request carries on.
                req.Proxy = SystemWebProxy
            Catch ex As Exception

                'Ignoring errors here
            End Try

            req.Method = "POST"

            req.ContentType = "application/x-www-form-urlencoded"

            ' The request body is the ASCII bytes of the whole url, query included.
            Dim byteArray() As Byte = System.Text.Encoding.ASCII.GetBytes(url)

            ' ContentLength must equal the bytes written and be set before the request stream is
            ' opened.
            req.ContentLength = byteArray.Length

            Dim dataStream As Stream = req.GetRequestStream()
            dataStream.Write(byteArray, 0, byteArray.Length)

            ' The request stream is closed before the response is read.
            dataStream.Close()

            Using resp As HttpWebResponse = req.GetResponse()
            status = resp.StatusDescription

            dataStream = resp.GetResponseStream()

            Using reader As New StreamReader(dataStream)

            dataLine = reader.ReadToEnd()

            reader.Close()
            dataStream.Close()
            resp.Close()
            End Using
            End Using
            Return True
        Catch e As Exception
            dataLine = e.Message
            Return False
        End Try
    End Function
End Class
