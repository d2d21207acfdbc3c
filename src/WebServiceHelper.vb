Imports System.Net
Imports System.Xml
Imports System.Web.Services.Protocols
''' <summary>
''' Calls one method of a SOAP 1.1 web service by name, with the parameters added in order, and returns
''' the XML element the method answered. A SOAP fault throws a SoapException with its faultstring; any
''' other HTTP error throws its WebException.
''' </summary>
Public Class WebServiceHelper
    Public Const SERVICE_NAMESPACE As String = "http://tempuri.org/"
    Private Const SOAP_NAMESPACE As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private m_Url As String
    Private m_MethodName As String
    Public Parameters As New ParameterList

    Public Class ParameterList
        Inherits List(Of KeyValuePair(Of String, String))

        Public Sub AddParameter(ByVal sName As String, ByVal sValue As String)
            Me.Add(New KeyValuePair(Of String, String)(sName, sValue))
        End Sub
    End Class

    Public Sub New(ByVal sUrl As String, ByVal sMethodName As String)
        m_Url = sUrl
        m_MethodName = sMethodName
    End Sub

    Public Function CallWebService() As XmlElement
        Dim request As New XmlDocument
        request.LoadXml("<soap:Envelope xmlns:soap=""" & SOAP_NAMESPACE & """><soap:Body/></soap:Envelope>")
        Dim method As XmlNode = request.DocumentElement.FirstChild.AppendChild(request.CreateElement(m_MethodName, SERVICE_NAMESPACE))
        For Each p As KeyValuePair(Of String, String) In Parameters
            method.AppendChild(request.CreateElement(p.Key, SERVICE_NAMESPACE)).InnerText = p.Value
        Next

        Dim wc As New WebClient
        wc.Encoding = Text.Encoding.UTF8
        wc.Headers(HttpRequestHeader.ContentType) = "text/xml; charset=utf-8"
        wc.Headers("SOAPAction") = """" & SERVICE_NAMESPACE & m_MethodName & """"
        Dim response As New XmlDocument
        Try
            response.LoadXml(wc.UploadString(m_Url, request.OuterXml))
        Catch ex As WebException When ex.Response IsNot Nothing AndAlso CType(ex.Response, HttpWebResponse).StatusCode = HttpStatusCode.InternalServerError
            ' SOAP 1.1 sends a fault with HTTP 500.
            response.Load(ex.Response.GetResponseStream())
            Throw New SoapException(response.SelectSingleNode("//faultstring").InnerText, SoapException.ServerFaultCode)
        End Try
        ' <soap:Body><MethodResponse><MethodResult><the element/></MethodResult></MethodResponse></soap:Body>
        Return CType(response.GetElementsByTagName(m_MethodName & "Result", SERVICE_NAMESPACE)(0).SelectSingleNode("*"), XmlElement)
    End Function
End Class
