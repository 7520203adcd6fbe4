' A small stand-in for the Rssdp library, written for this project: only the members it uses.

Imports System.Xml.Linq

Namespace Rssdp

    Public Class SsdpRootDevice

        Public Property Uuid As String
        Public Property Location As Uri
        Public Property FriendlyName As String
        Public Property Manufacturer As String
        Public Property ModelName As String
        Public Property DeviceTypeNamespace As String
        Public Property DeviceType As String
        Public Property CacheLifetime As TimeSpan

        Public ReadOnly Property FullDeviceType As String
            Get
                Return "urn:" & DeviceTypeNamespace & ":device:" & DeviceType & ":1"
            End Get
        End Property

        Public ReadOnly Property Udn As String
            Get
                Return "uuid:" & Uuid
            End Get
        End Property

        ''' <summary>
        ''' The UPnP device description XML, with the XML declaration. XElement escapes the values.
        ''' </summary>
        Public Function ToDescriptionDocument() As String
            Dim ns As XNamespace = "urn:schemas-upnp-org:device-1-0"
            Dim doc As New XDocument(New XDeclaration("1.0", "utf-8", Nothing),
                New XElement(ns + "root",
                    New XElement(ns + "specVersion",
                        New XElement(ns + "major", "1"),
                        New XElement(ns + "minor", "0")),
                    New XElement(ns + "device",
                        New XElement(ns + "deviceType", FullDeviceType),
                        New XElement(ns + "friendlyName", If(FriendlyName, "")),
                        New XElement(ns + "manufacturer", If(Manufacturer, "")),
                        New XElement(ns + "modelName", If(ModelName, "")),
                        New XElement(ns + "UDN", Udn))))
            ' XDocument.ToString leaves the declaration out, so it is added here.
            Return doc.Declaration.ToString() & vbCrLf & doc.ToString()
        End Function

    End Class

End Namespace
