' Sends each create, read, update and delete of distributors, retailers and module-management
' records as its own blocking HTTP call. A method builds its URL from modApiAddress, an /api path
' and an optional query string, and writes the object as JSON for POST and PUT. It then reads the
' full response text and, in the add and get methods, deserializes it into the expected type. No
' state is kept between calls beyond the Shared address fields, so calls can come in any order.
' Records are addressed by Id: the deletes and UpdateMods put it in the query, and getModRetailers
' sends only the distributor's Id.
Imports System.Net
Imports System.IO
''' <summary>
''' Shared helpers for the module-management web service at modApiAddress, exchanging JSON through
''' JavaScriptSerializer. Every call is synchronous. The functions catch all exceptions and then
''' return Nothing, UpdateMods leaves IsDirty set, and the two deletes throw the error on to the
''' caller.
''' </summary>
Public Class MdModUtilities

    Public Shared apiAddress As String = "https://api.example/ecatuserapi"

    ''' <summary>
    ''' Every URL in the class is this value plus a path starting with a slash, so a trailing slash
    ''' here would give a doubled one. As a Public Shared field, reassigning it redirects all later
    ''' calls.
    ''' </summary>
    Public Shared modApiAddress As String = "https://api.example/MdModuleManagmentApi"
    ''' <summary>
    ''' Posts dist as JSON to /api/distributors and returns a new object deserialized from the
    ''' reply, so anything the service sets appears only on the returned distributor while dist is
    ''' left as it was. A Nothing result does not prove the post failed on the server, because a
    ''' timeout or bad reply after the body was sent also ends in the Catch.
    ''' </summary>
    Public Shared Function addDistributorToDatabase(ByVal dist As ModManagement.Distributor) As ModManagement.Distributor
        Dim request As HttpWebRequest = Nothing
        Dim response As HttpWebResponse = Nothing
        Dim dataStream As Stream = Nothing
        Dim reader As StreamReader = Nothing
        Dim responseFromServer As String = String.Empty

        Try

            ' With extra empty, the {0} slot adds nothing and the URL is just modApiAddress
            ' followed by /api/distributors; the query-string methods fill the same slot.
            Dim extra As String = String.Empty

            request = DirectCast(WebRequest.Create(String.Format(modApiAddress + "/api/distributors{0}", extra)), HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "application/json"


            ' GetRequestStream opens the connection, so Method and ContentType must already be
            ' set, and changing them after this point throws. Closing the writer ends the body
            ' before GetResponse sends the request.
            Using writer As New StreamWriter(request.GetRequestStream())

                Dim json_serializer As New System.Web.Script.Serialization.JavaScriptSerializer()
                Dim json As String = json_serializer.Serialize(dist)
                writer.Write(json)
                writer.Flush()
                writer.Close()
            End Using

            ' HttpWebRequest throws a WebException for 4xx and 5xx status codes, so an error reply
            ' never reaches the deserializer and is turned into Nothing by the Catch.
            response = DirectCast(request.GetResponse(), HttpWebResponse)
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()

            Dim js = New System.Web.Script.Serialization.JavaScriptSerializer()
            ' The reply must be a single JSON object whose properties are matched to Distributor
            ' properties by name.
            Dim rets = js.Deserialize(Of ModManagement.Distributor)(responseFromServer)
            Return rets

        Catch ex As Exception

            Return Nothing
        Finally
            ' Runs on success, on failure and after the Return. The response is closed first, then
            ' the stream and reader taken from it; closing an already closed stream or reader
            ' again has no further effect.
            If response IsNot Nothing Then

                response.Close()
            End If
            If dataStream IsNot Nothing Then
                dataStream.Close()
                dataStream.Dispose()
            End If
            If reader IsNot Nothing Then
                reader.Close()
                reader.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Same POST and reply handling as addDistributorToDatabase, aimed at /api/retailers and
    ''' returning the retailer deserialized from the reply rather than ret itself.
    ''' </summary>
    Public Shared Function addRetailerToDatabase(ByVal ret As ModManagement.Retailer) As ModManagement.Retailer
        Dim request As HttpWebRequest = Nothing
        Dim response As HttpWebResponse = Nothing
        Dim dataStream As Stream = Nothing
        Dim reader As StreamReader = Nothing
        Dim responseFromServer As String = String.Empty

        Try

            Dim extra As String = String.Empty

            request = DirectCast(WebRequest.Create(String.Format(modApiAddress + "/api/retailers{0}", extra)), HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "application/json"


            Using writer As New StreamWriter(request.GetRequestStream())

                Dim json_serializer As New System.Web.Script.Serialization.JavaScriptSerializer()
                Dim json As String = json_serializer.Serialize(ret)
                writer.Write(json)
                writer.Flush()
                writer.Close()
            End Using

            response = DirectCast(request.GetResponse(), HttpWebResponse)
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()

            Dim js = New System.Web.Script.Serialization.JavaScriptSerializer()
            Dim rets = js.Deserialize(Of ModManagement.Retailer)(responseFromServer)
            Return rets

        Catch ex As Exception

            Return Nothing
        Finally
            If response IsNot Nothing Then

                response.Close()
            End If
            If dataStream IsNot Nothing Then
                dataStream.Close()
                dataStream.Dispose()
            End If
            If reader IsNot Nothing Then
                reader.Close()
                reader.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' A failure is thrown on to the caller, so a retailer that was not deleted is not taken for
    ''' deleted. A retailer of Nothing throws inside the Try, so no request is sent.
    ''' </summary>
    Public Shared Sub deleteRetailerFromDatabase(ByVal retailer As ModManagement.Retailer)
        Dim request As HttpWebRequest = Nothing
        Dim response As HttpWebResponse = Nothing
        Dim dataStream As Stream = Nothing
        Dim reader As StreamReader = Nothing
        Dim responseFromServer As String = String.Empty

        Try

            ' The & operator turns Id into its text, so a retailer with Id 42 gives DELETE
            ' .../api/retailers?id=42; no body or content type is sent.
            Dim extra As String = "?id=" & retailer.Id


            request = DirectCast(WebRequest.Create(String.Format(modApiAddress + "/api/retailers{0}", extra)), HttpWebRequest)
            request.Method = "DELETE"

            ' Success is judged only by GetResponse returning without a WebException; the body
            ' read afterwards is not parsed or checked.
            response = DirectCast(request.GetResponse(), HttpWebResponse)

            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()

        Catch ex As Exception
            ' A bare Throw keeps the original stack trace, and the Finally block still closes the
            ' response before the exception leaves the method.
            Throw
        Finally
            If response IsNot Nothing Then

                response.Close()
            End If
            If dataStream IsNot Nothing Then
                dataStream.Close()
                dataStream.Dispose()
            End If
            If reader IsNot Nothing Then
                reader.Close()
                reader.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The parameter is bracketed because Mod is a Visual Basic keyword. Posts to
    ''' /api/mdmodulemanagements and returns the record rebuilt from the reply, or Nothing on any
    ''' failure, with [mod] itself left as passed in.
    ''' </summary>
    Public Shared Function addModManagmentsToDatabase(ByVal [mod] As ModManagement.MdModuleManagement) As ModManagement.MdModuleManagement
        Dim request As HttpWebRequest = Nothing
        Dim response As HttpWebResponse = Nothing
        Dim dataStream As Stream = Nothing
        Dim reader As StreamReader = Nothing
        Dim responseFromServer As String = String.Empty

        Try

            Dim extra As String = String.Empty

            request = DirectCast(WebRequest.Create(String.Format(modApiAddress + "/api/mdmodulemanagements{0}", extra)), HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "application/json"


            Using writer As New StreamWriter(request.GetRequestStream())

                Dim json_serializer As New System.Web.Script.Serialization.JavaScriptSerializer()
                Dim json As String = json_serializer.Serialize([mod])
                writer.Write(json)
                writer.Flush()
                writer.Close()
            End Using

            response = DirectCast(request.GetResponse(), HttpWebResponse)
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()

            Dim js = New System.Web.Script.Serialization.JavaScriptSerializer()
            Dim rets = js.Deserialize(Of ModManagement.MdModuleManagement)(responseFromServer)
            Return rets

        Catch ex As Exception

            Return Nothing
        Finally
            If response IsNot Nothing Then

                response.Close()
            End If
            If dataStream IsNot Nothing Then
                dataStream.Close()
                dataStream.Dispose()
            End If
            If reader IsNot Nothing Then
                reader.Close()
                reader.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Unlike the add methods, a failure here propagates, as in deleteRetailerFromDatabase. A [mod]
    ''' of Nothing throws on reading Id inside the Try, before any request is made.
    ''' </summary>
    Public Shared Sub deleteModManagmentsFromDatabase(ByVal [mod] As ModManagement.MdModuleManagement)
        Dim request As HttpWebRequest = Nothing
        Dim response As HttpWebResponse = Nothing
        Dim dataStream As Stream = Nothing
        Dim reader As StreamReader = Nothing
        Dim responseFromServer As String = String.Empty

        Try

            ' For Id 7 the request is DELETE .../api/mdmodulemanagements?id=7, the same query form
            ' that UpdateMods sends with PUT.
            Dim extra As String = "?id=" & [mod].Id


            request = DirectCast(WebRequest.Create(String.Format(modApiAddress + "/api/mdmodulemanagements{0}", extra)), HttpWebRequest)
            request.Method = "DELETE"

            response = DirectCast(request.GetResponse(), HttpWebResponse)

            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()

        Catch ex As Exception
            Throw
        Finally
            If response IsNot Nothing Then

                response.Close()
            End If
            If dataStream IsNot Nothing Then
                dataStream.Close()
                dataStream.Dispose()
            End If
            If reader IsNot Nothing Then
                reader.Close()
                reader.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Asks /api/distributors for the distributors matching catName and expects a JSON array in
    ''' reply.
    ''' </summary>
    Public Shared Function getModDistributors(catName As String) As List(Of ModManagement.Distributor)
        Dim request As HttpWebRequest = Nothing
        Dim response As HttpWebResponse = Nothing
        Dim dataStream As Stream = Nothing
        Dim reader As StreamReader = Nothing
        Dim responseFromServer As String = String.Empty

        Try
            ' UrlEncode keeps spaces and ampersands in the name from breaking the query, so "A&B
            ' Tools" becomes ?catName=A%26B+Tools. A catName of Nothing encodes to Nothing, and
            ' the request then goes out as ?catName= with an empty value.
            Dim extra As String = "?catName=" & System.Web.HttpUtility.UrlEncode(catName)


            request = DirectCast(WebRequest.Create(String.Format(modApiAddress + "/api/distributors{0}", extra)), HttpWebRequest)
            request.Method = "GET"
            response = DirectCast(request.GetResponse(), HttpWebResponse)
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()
            Dim js = New System.Web.Script.Serialization.JavaScriptSerializer()
            ' A JSON null reply yields Nothing here too, so the caller cannot tell it from a
            ' failure; an empty array yields an empty list.
            Dim rets = js.Deserialize(Of List(Of ModManagement.Distributor))(responseFromServer)
            Return rets
        Catch ex As Exception

            Return Nothing
        Finally
            If response IsNot Nothing Then

                response.Close()
            End If
            If dataStream IsNot Nothing Then
                dataStream.Close()
                dataStream.Dispose()
            End If
            If reader IsNot Nothing Then
                reader.Close()
                reader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Sends dist.Id as distId together with the dist flag. A dist of Nothing throws inside the Try
    ''' and returns Nothing without a request.
    ''' </summary>
    Public Shared Function getModRetailers(dist As ModManagement.Distributor) As List(Of ModManagement.Retailer)
        Dim request As HttpWebRequest = Nothing
        Dim response As HttpWebResponse = Nothing
        Dim dataStream As Stream = Nothing
        Dim reader As StreamReader = Nothing
        Dim responseFromServer As String = String.Empty

        Try
            Dim extra As String = "?distId=" & dist.Id & "&dist= true"

            request = DirectCast(WebRequest.Create(String.Format(modApiAddress + "/api/retailers{0}", extra)), HttpWebRequest)
            request.Method = "GET"
            response = DirectCast(request.GetResponse(), HttpWebResponse)

            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()

            Dim js = New System.Web.Script.Serialization.JavaScriptSerializer()
            ' The reply is read as a sequence and copied into a List by ToList. A JSON null makes
            ' rets Nothing, ToList then throws, and the Catch returns Nothing.
            Dim rets = js.Deserialize(Of IEnumerable(Of ModManagement.Retailer))(responseFromServer)
            Return rets.ToList
        Catch ex As Exception

            Return Nothing
        Finally
            If response IsNot Nothing Then

                response.Close()
            End If
            If dataStream IsNot Nothing Then
                dataStream.Close()
                dataStream.Dispose()
            End If
            If reader IsNot Nothing Then
                reader.Close()
                reader.Dispose()
            End If
        End Try
    End Function


    ''' <summary>
    ''' Sends [mod] as JSON with PUT to its own id. The empty Catch swallows every failure, so
    ''' IsDirty is the only signal: a record still marked dirty after the call was not confirmed by
    ''' the service and should be treated as not saved.
    ''' </summary>
    Public Shared Sub UpdateMods([mod] As ModManagement.MdModuleManagement)

        Dim request As HttpWebRequest = Nothing
        Dim response As HttpWebResponse = Nothing
        Dim dataStream As Stream = Nothing
        Dim reader As StreamReader = Nothing
        Dim responseFromServer As String = String.Empty

        Try
            ' A [mod] of Nothing throws here, inside the Try, and is swallowed like any other
            ' failure without a request being made.
            Dim extra As String = "?id=" & [mod].Id

            request = DirectCast(WebRequest.Create(String.Format(modApiAddress + "/api/mdmodulemanagements{0}", extra)), HttpWebRequest)
            request.Method = "PUT"

            request.ContentType = "application/json"


            Using writer As New StreamWriter(request.GetRequestStream())

                Dim json_serializer As New System.Web.Script.Serialization.JavaScriptSerializer()
                Dim json As String = json_serializer.Serialize([mod])
                writer.Write(json)
                writer.Flush()
                writer.Close()
            End Using


            response = DirectCast(request.GetResponse(), HttpWebResponse)

            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()
            ' Cleared only after the status was a success and the body was fully read, so an error
            ' in serializing, sending or receiving leaves the record marked as changed.
            [mod].IsDirty = False
        Catch ex As Exception
        Finally
            If response IsNot Nothing Then

                response.Close()
            End If
            If dataStream IsNot Nothing Then
                dataStream.Close()
                dataStream.Dispose()
            End If
            If reader IsNot Nothing Then
                reader.Close()
                reader.Dispose()
            End If

        End Try
    End Sub


    ''' <summary>
    ''' Builds distId and dist into the query. A Boolean concatenated to a string gives True or
    ''' False, so distId "12" with dist True asks for ?distId=12&amp;dist=True.
    ''' </summary>
    Public Shared Function GetModuleManagement(distId As String, dist As Boolean) As List(Of ModManagement.MdModuleManagement)
        Dim dataStream As Stream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            Dim extra As String = "?distId=" & System.Web.HttpUtility.UrlEncode(distId) & "&dist=" & dist
            Dim request As System.Net.HttpWebRequest = DirectCast(WebRequest.Create(String.Format(modApiAddress + "/api/mdmodulemanagements{0}", extra)), HttpWebRequest)
            request.Method = "GET"
            request.ContentType = "application/json"
            Dim response As System.Net.HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            Dim responseFromServer As String = reader.ReadToEnd
            Dim json_serializer As New System.Web.Script.Serialization.JavaScriptSerializer()
            ' An empty JSON array gives an empty list, so Nothing means either that the Catch ran
            ' or that the reply was a literal null.
            Dim row As List(Of ModManagement.MdModuleManagement) = json_serializer.Deserialize(Of List(Of ModManagement.MdModuleManagement))(responseFromServer)
            Return row
        Catch ex As Exception
            Return Nothing
        Finally
            If dataStream IsNot Nothing Then
                dataStream.Close()
                dataStream.Dispose()
            End If
            If reader IsNot Nothing Then
                reader.Close()
                reader.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' This overload is chosen when one String argument is passed. It uses the same endpoint and
    ''' reply handling, queried by tableSuffix instead of distId, so "ab c" is sent as
    ''' ?tableSuffix=ab+c.
    ''' </summary>
    Public Shared Function GetModuleManagement(tableSuffix As String) As List(Of ModManagement.MdModuleManagement)
        Dim dataStream As Stream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            Dim extra As String = "?tableSuffix=" & System.Web.HttpUtility.UrlEncode(tableSuffix)
            Dim request As System.Net.HttpWebRequest = DirectCast(WebRequest.Create(String.Format(modApiAddress + "/api/mdmodulemanagements{0}", extra)), HttpWebRequest)
            request.Method = "GET"
            request.ContentType = "application/json"
            Dim response As System.Net.HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            Dim responseFromServer As String = reader.ReadToEnd
            Dim json_serializer As New System.Web.Script.Serialization.JavaScriptSerializer()
            Dim row As List(Of ModManagement.MdModuleManagement) = json_serializer.Deserialize(Of List(Of ModManagement.MdModuleManagement))(responseFromServer)
            Return row
        Catch ex As Exception
            Return Nothing
        Finally
            If dataStream IsNot Nothing Then
                dataStream.Close()
                dataStream.Dispose()
            End If
            If reader IsNot Nothing Then
                reader.Close()
                reader.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Uses the same URL and query as getModDistributors but reads the reply as one Distributor
    ''' object. A reply shaped as an array does not convert and returns Nothing from the Catch, as
    ''' does any HTTP or network error.
    ''' </summary>
    Public Shared Function GetModuleManagementDistributor(CatName As String) As ModManagement.Distributor
        Dim dataStream As Stream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            Dim extra As String = "?catName=" & System.Web.HttpUtility.UrlEncode(CatName)
            Dim request As System.Net.HttpWebRequest = DirectCast(WebRequest.Create(String.Format(modApiAddress + "/api/distributors{0}", extra)), HttpWebRequest)
            request.Method = "GET"
            request.ContentType = "application/json"
            Dim response As System.Net.HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            Dim responseFromServer As String = reader.ReadToEnd
            Dim json_serializer As New System.Web.Script.Serialization.JavaScriptSerializer()
            Dim row As ModManagement.Distributor = json_serializer.Deserialize(Of ModManagement.Distributor)(responseFromServer)
            Return row
        Catch ex As Exception
            Return Nothing
        Finally
            If dataStream IsNot Nothing Then
                dataStream.Close()
                dataStream.Dispose()
            End If
            If reader IsNot Nothing Then
                reader.Close()
                reader.Dispose()
            End If
        End Try
    End Function
End Class
