Imports System.Net
Imports System.Text
Imports System.Configuration
Imports System.Text.RegularExpressions

''' <summary>
''' Sends a payload to a ping or post endpoint and hands back the reply body as text. A failure
''' comes back as text too: "Error in Form Post: " and the exception's message, which the callers
''' test for.
''' </summary>
Public Class WebClientRequest

    ''' <summary>
    ''' GET of the url with the data as its query string.
    ''' </summary>
    Public Function fnc_HttpGet(ByVal strURL As String, ByVal strData As String, ByVal strTransId As String, ByVal strDealerId As String) As String
        Dim objClient As New WebClient
        Try
            If strData <> "" Then strURL = strURL & "?" & strData
            WriteDebugLog("fnc_HttpGet", strTransId, strDealerId, strURL)
            objClient.Credentials = GetCredentials(strDealerId, strTransId)
            Return Encoding.UTF8.GetString(objClient.DownloadData(strURL))
        Catch ex As Exception
            Return "Error in Form Post: " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Posts the data with each form value URL-encoded, e.g. "a=b c&amp;d=e" is sent as
    ''' "a=b+c&amp;d=e".
    ''' </summary>
    Public Function WebRequestPost(ByVal strURL As String, ByVal strData As String, ByVal strContentType As String, ByVal intTimeout As Integer, ByVal strTransId As String, ByVal strDealerId As String, ByVal strMethod As String) As String
        ' A value runs up to the next "&name=" or the end of the data.
        Dim strBody As String = Regex.Replace(strData, "((?:^|&)[\w.\-]+=)(.*?)(?=&[\w.\-]+=|\z)",
            Function(objField As Match) objField.Groups(1).Value & WebUtility.UrlEncode(objField.Groups(2).Value), RegexOptions.Singleline)
        Return SendRequest(strURL, strBody, strContentType, intTimeout, strTransId, strDealerId, strMethod)
    End Function

    ''' <summary>
    ''' Posts the data as it is, as XML.
    ''' </summary>
    Public Function WebRequestPost_NoEncode(ByVal strURL As String, ByVal strData As String, ByVal strDealerId As String, ByVal strTransId As String, ByVal strMethod As String, ByVal intTimeout As Integer) As String
        Return SendRequest(strURL, strData, "text/xml", intTimeout, strTransId, strDealerId, strMethod)
    End Function

    ''' <summary>
    ''' Posts the data as it is, with the given content type.
    ''' </summary>
    Public Function HTTPWebRequestPost_NoEncode(ByVal strURL As String, ByVal strData As String, ByVal strContentType As String, ByVal intTimeout As Integer, ByVal strDealerId As String, ByVal strTransId As String, ByVal strMethod As String) As String
        Return SendRequest(strURL, strData, strContentType, intTimeout, strTransId, strDealerId, strMethod)
    End Function

    ''' <summary>
    ''' Uploads the data with the dealer's login. A parameter name sends it as that one form field;
    ''' blnDefaultCredentials sends the process's own credentials instead.
    ''' </summary>
    Public Function FormPost(ByVal strURL As String, ByVal strData As String, ByVal strParameterName As String, ByVal strContentType As String, ByVal strTransId As String, ByVal strDealerId As String, ByVal strMethod As String, ByVal blnDefaultCredentials As Boolean) As String
        Dim objClient As New WebClient
        Try
            WriteDebugLog("FormPost", strTransId, strDealerId, strData)
            If strParameterName <> "" Then strData = strParameterName & "=" & WebUtility.UrlEncode(strData)
            If blnDefaultCredentials Then
                objClient.UseDefaultCredentials = True
            Else
                objClient.Credentials = GetCredentials(strDealerId, strTransId)
            End If
            objClient.Headers(HttpRequestHeader.ContentType) = strContentType
            objClient.Encoding = Encoding.UTF8
            Return objClient.UploadString(strURL, strMethod.ToUpper, strData)
        Catch ex As Exception
            Return "Error in Form Post: " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Posts the collection as form fields.
    ''' </summary>
    Public Function FormPostWithParameters(ByVal strURL As String, ByVal objParameters As System.Collections.Specialized.NameValueCollection, ByVal strTransId As String, ByVal strDealerId As String, ByVal strAdfData As String) As String
        Dim objClient As New WebClient
        Try
            WriteDebugLog("FormPostWithParameters", strTransId, strDealerId, strAdfData)
            objClient.Credentials = GetCredentials(strDealerId, strTransId)
            Return Encoding.UTF8.GetString(objClient.UploadValues(strURL, "POST", objParameters))
        Catch ex As Exception
            Return "Error in Form Post: " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Posts the ADF to BelteBex's DRARIVANPost service and returns its reply as XML text.
    ''' </summary>
    Public Function BelteBex_Post(ByVal strTransId As String, ByVal strDealerId As String, ByVal strAdfData As String) As String
        Dim objService As New BeltebexWebSvc.DRARIVANPost
        Try
            WriteDebugLog("BelteBex_Post", strTransId, strDealerId, strAdfData)
            objService.Credentials = GetCredentials(strDealerId, strTransId)
            Return objService.Post(strAdfData).OuterXml
        Catch ex As Exception
            Return "Error in Form Post: " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Posts the ADF to the DTX service at the dealer's url.
    ''' </summary>
    Public Function DTX_Post(ByVal strTransId As String, ByVal strDealerId As String, ByVal strURL As String, ByVal strAdfData As String) As String
        Dim objService As New DTX.DTExchangeAuto
        Try
            WriteDebugLog("DTX_Post", strTransId, strDealerId, strAdfData)
            If strURL <> "" Then objService.Url = strURL
            Return objService.NEWCAR_SellGX_ADF(ConfigurationManager.AppSettings("DTXUsername"), ConfigurationManager.AppSettings("DTXPassword"), strAdfData, False)
        Catch ex As Exception
            Return "Error in Form Post: " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Posts the ADF to Hyundai's ThirdPartyLeadService.
    ''' </summary>
    Public Function Hyundai_Post(ByVal strTransId As String, ByVal strDealerId As String, ByVal strAdfData As String) As String
        Dim objService As New HyundaiWebSvc.ThirdPartyLeadService
        Try
            WriteDebugLog("Hyundai_Post", strTransId, strDealerId, strAdfData)
            objService.Credentials = GetCredentials(strDealerId, strTransId)
            Return objService.ProcessMessage(strAdfData)
        Catch ex As Exception
            Return "Error in Form Post: " & ex.Message
        End Try
    End Function

    Private Function SendRequest(ByVal strURL As String, ByVal strData As String, ByVal strContentType As String, ByVal intTimeout As Integer, ByVal strTransId As String, ByVal strDealerId As String, ByVal strMethod As String) As String
        Try
            WriteDebugLog("SendRequest", strTransId, strDealerId, strData)
            Dim objRequest As HttpWebRequest = DirectCast(WebRequest.Create(strURL), HttpWebRequest)
            Dim bytData() As Byte = Encoding.UTF8.GetBytes(strData)
            objRequest.Method = strMethod.ToUpper
            objRequest.ContentType = strContentType
            objRequest.Timeout = intTimeout
            objRequest.Credentials = GetCredentials(strDealerId, strTransId)
            objRequest.ContentLength = bytData.Length
            Using objStream As System.IO.Stream = objRequest.GetRequestStream()
                objStream.Write(bytData, 0, bytData.Length)
            End Using
            Using objResponse As WebResponse = objRequest.GetResponse()
                Using objReader As New System.IO.StreamReader(objResponse.GetResponseStream())
                    Return objReader.ReadToEnd()
                End Using
            End Using
        Catch ex As Exception
            Return "Error in Form Post: " & ex.Message
        End Try
    End Function

    Private Function GetCredentials(ByVal strDealerId As String, ByVal strTransId As String) As ICredentials
        Dim objCredentials As ICredentials = Nothing
        Utility.sub_CheckLoginCredential(objCredentials, strDealerId, strTransId)
        Return objCredentials
    End Function

    Private Sub WriteDebugLog(ByVal strCaller As String, ByVal strTransId As String, ByVal strDealerId As String, ByVal strData As String)
        If ConfigurationManager.AppSettings("WriteDebugLog") = 1 Then
            Dim objLog As New EventLog("LeadPosting", ".", "LeadPosting")
            objLog.WriteEntry(strCaller & "(): " & strTransId & " " & strDealerId & " " & strData, EventLogEntryType.SuccessAudit)
        End If
    End Sub
End Class
