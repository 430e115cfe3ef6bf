' Stand-in for Microsoft's ReportViewer: the local report and its parameters, as far as this program uses them.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

''' <summary>A report parameter: a name and its values.</summary>
Public Class ReportParameter
    Public Property Name As String
    Public ReadOnly Property Values As New List(Of String)
End Class

''' <summary>
''' A report definition (.rdlc) read from ReportPath when that is set, else from the embedded
''' resource ReportEmbeddedResource of the assembly that set it, and the parameter values set on it.
''' </summary>
Public Class LocalReport
    Private ReadOnly parameterValues As New Dictionary(Of String, String)
    Private embeddedResource As String
    Private resourceAssembly As Assembly

    Public Property ReportPath As String

    Public Property ReportEmbeddedResource As String
        Get
            Return embeddedResource
        End Get
        <MethodImpl(MethodImplOptions.NoInlining)>
        Set(value As String)
            embeddedResource = value
            resourceAssembly = Assembly.GetCallingAssembly()
        End Set
    End Property

    ''' <summary>Keeps each parameter's values; a name that the report does not declare throws.</summary>
    Public Sub SetParameters(parameters As IEnumerable(Of ReportParameter))
        Dim declared = LoadDefinition().Descendants().Where(Function(el) el.Name.LocalName = "ReportParameter").
            Select(Function(el) CStr(el.Attribute("Name"))).ToList()
        For Each parameter In parameters
            If Not declared.Contains(parameter.Name) Then
                Throw New ArgumentException("The report parameter '" & parameter.Name & "' is not declared in the report.")
            End If
            parameterValues(parameter.Name) = String.Join(", ", parameter.Values)
        Next
    End Sub

    ''' <summary>
    ''' The text of every textbox of the report body, in order: =Parameters!Name.Value gives that
    ''' parameter's value (blank while unset), literal text stands as it is.
    ''' </summary>
    Friend Function Render() As List(Of String)
        Dim body = LoadDefinition().Descendants().First(Function(el) el.Name.LocalName = "Body")
        Dim lines As New List(Of String)
        For Each textbox In body.Descendants().Where(Function(el) el.Name.LocalName = "Textbox")
            Dim text = String.Concat(textbox.Descendants().Where(Function(el) el.Name.LocalName = "Value").Select(Function(el) el.Value))
            Dim reference = Regex.Match(text, "^=Parameters!(\w+)\.Value$")
            If reference.Success Then
                Dim value As String = Nothing
                parameterValues.TryGetValue(reference.Groups(1).Value, value)
                text = If(value, "")
            End If
            lines.Add(text)
        Next
        Return lines
    End Function

    Private Function LoadDefinition() As XDocument
        If Not String.IsNullOrEmpty(ReportPath) Then Return XDocument.Load(ReportPath)
        Dim stream = If(resourceAssembly Is Nothing, Nothing, resourceAssembly.GetManifestResourceStream(embeddedResource))
        If stream Is Nothing Then Throw New FileNotFoundException("The report definition '" & embeddedResource & "' was not found.")
        Using stream
            Return XDocument.Load(stream)
        End Using
    End Function
End Class
