' Stand-in for the WSE 3.0 client (Microsoft.Web.Services3), which no package registry serves: a
' SoapHttpClientProtocol that builds the pipeline named by the proxy class's IPipelineProvider
' attribute and runs its output filters over each outgoing SOAP envelope, which carries the
' request's context, before it is sent.
Imports System.IO
Imports System.Web.Services.Protocols
Imports System.Xml
Imports Microsoft.Web.Services3.Design

Namespace Microsoft.Web.Services3

    Public Class WebServicesClientProtocol
        Inherits SoapHttpClientProtocol

        Private ReadOnly Context As New Hashtable

        Public ReadOnly Property RequestSoapContext() As Hashtable
            Get
                Return Context
            End Get
        End Property

        Protected Overrides Function GetWriterForMessage(ByVal message As SoapClientMessage, ByVal bufferSize As Integer) As XmlWriter
            Dim Provider As IPipelineProvider = Nothing
            For Each Attr As Object In Me.GetType().GetCustomAttributes(True)
                If TypeOf Attr Is IPipelineProvider Then Provider = CType(Attr, IPipelineProvider)
            Next
            If Provider Is Nothing Then Return MyBase.GetWriterForMessage(message, bufferSize)
            Dim Filters As Pipeline = Provider.CreateClientPipeline(New PipelineCreationContext())
            Return XmlWriter.Create(New FilterStream(message.Stream, Filters, Context))
        End Function

        ''' <summary>
        ''' Holds the envelope that the protocol writes; once it is whole, runs the output filters
        ''' over it and writes the result to the request stream.
        ''' </summary>
        Private Class FilterStream
            Inherits MemoryStream

            Private ReadOnly Target As Stream
            Private ReadOnly Filters As Pipeline
            Private ReadOnly Context As Hashtable

            Public Sub New(ByVal Target As Stream, ByVal Filters As Pipeline, ByVal Context As Hashtable)
                Me.Target = Target
                Me.Filters = Filters
                Me.Context = Context
            End Sub

            Public Overrides Sub Flush()
                If Length = 0 Then Return
                Dim Envelope As New SoapEnvelope() With {.Context = Context}
                Try
                    Envelope.Load(New MemoryStream(ToArray()))
                Catch ex As XmlException
                    Return ' not whole yet
                End Try
                For Each Filter As SoapFilter In Filters.OutputFilters
                    If Filter.ProcessMessage(Envelope) = SoapFilterResult.Terminate Then
                        Throw New InvalidOperationException(Filter.GetType().Name & " stopped the message.")
                    End If
                Next
                SetLength(0)
                Envelope.Save(Target)
                Target.Flush()
            End Sub
        End Class

    End Class

    ''' <summary>
    ''' The SOAP message as an XML document.
    ''' </summary>
    Public Class SoapEnvelope
        Inherits XmlDocument

        Public Const SoapNamespace As String = "http://schemas.xmlsoap.org/soap/envelope/"

        ''' <summary>
        ''' The request's context: what the proxy put in its RequestSoapContext.
        ''' </summary>
        Public Property Context As Hashtable

        ''' <summary>
        ''' Returns the envelope's Header element, adding it before the Body when there is none.
        ''' </summary>
        Public Function CreateHeader() As XmlElement
            Dim Header As XmlElement = CType(DocumentElement.Item("Header", SoapNamespace), XmlElement)
            If Header Is Nothing Then
                Header = CreateElement(DocumentElement.Prefix, "Header", SoapNamespace)
                DocumentElement.PrependChild(Header)
            End If
            Return Header
        End Function
    End Class

End Namespace

Namespace Microsoft.Web.Services3.Design

    Public Interface IPipelineProvider
        Function CreateClientPipeline(ByVal context As PipelineCreationContext) As Pipeline
        Function CreateServicePipeline(ByVal context As PipelineCreationContext) As Pipeline
    End Interface

    Public Class PipelineCreationContext
    End Class

    Public Class Pipeline
        Public ReadOnly InputFilters As SoapFilter()
        Public ReadOnly OutputFilters As SoapFilter()

        Public Sub New(ByVal InputFilters As SoapFilter(), ByVal OutputFilters As SoapFilter())
            Me.InputFilters = If(InputFilters, New SoapFilter() {})
            Me.OutputFilters = If(OutputFilters, New SoapFilter() {})
        End Sub
    End Class

    Public Enum SoapFilterResult
        [Continue]
        Terminate
    End Enum

    Public MustInherit Class SoapFilter
        Public MustOverride Function ProcessMessage(ByVal envelope As SoapEnvelope) As SoapFilterResult
    End Class

End Namespace
