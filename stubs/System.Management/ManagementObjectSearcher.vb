' Stand-in for WMI, the Windows service behind the framework's System.Management, which these machines
' lack (Mono's ManagementObjectSearcher is not implemented). It holds only the members that Keycode.dll
' calls and answers only the event log query of KeyCodeData.HasClockChanged:
'   SELECT * FROM Win32_NTLogEvent WHERE TimeWritten > 'date' AND Logfile = 'name'
' with the events of that log written after that date, read from the plain text file that the
' environment variable KEYCODE_EVENT_LOG names, one event a line: log name, time written, message.
' No variable or no file means no events. Each event's properties are Logfile, TimeWritten and Message.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions

Namespace System.Management

    Public Class ManagementObjectSearcher
        Inherits Component

        Private ReadOnly mQuery As String
        Private ReadOnly mOptions As New EnumerationOptions

        ''' <summary>
        ''' The scope argument is ignored in this stub, whereas the real searcher queries the WMI
        ''' namespace it names.
        ''' </summary>
        Public Sub New(ByVal scope As String, ByVal queryString As String)
            mQuery = queryString
        End Sub

        Public ReadOnly Property Options() As EnumerationOptions
            Get
                Return mOptions
            End Get
        End Property

        Public Function [Get]() As ManagementObjectCollection
            Dim events As New List(Of ManagementObject)
            Dim query As Match = Regex.Match(mQuery, "FROM\s+Win32_NTLogEvent\s+WHERE\s+TimeWritten\s*>\s*'([^']*)'\s+AND\s+Logfile\s*=\s*'([^']*)'", RegexOptions.IgnoreCase)
            Dim logPath As String = Environment.GetEnvironmentVariable("KEYCODE_EVENT_LOG")
            If query.Success AndAlso Not String.IsNullOrEmpty(logPath) AndAlso File.Exists(logPath) Then
                Dim after As Date = Date.Parse(query.Groups(1).Value)
                For Each line As String In File.ReadAllLines(logPath)
                    Dim fields As String() = line.Split(New Char() {","c}, 3)
                    Dim written As Date
                    If fields.Length = 3 AndAlso Date.TryParse(fields(1).Trim, CultureInfo.InvariantCulture, DateTimeStyles.None, written) _
                        AndAlso String.Equals(fields(0).Trim, query.Groups(2).Value, StringComparison.OrdinalIgnoreCase) AndAlso written > after Then
                        ' TimeWritten is kept as the file's text, whereas real WMI gives this
                        ' property as a DMTF datetime string.
                        events.Add(New ManagementObject(New PropertyData("Logfile", fields(0).Trim), New PropertyData("TimeWritten", fields(1).Trim), New PropertyData("Message", fields(2).Trim)))
                    End If
                Next
            End If
            Return New ManagementObjectCollection(events)
        End Function
    End Class

    Public MustInherit Class ManagementOptions
        Private mTimeout As TimeSpan

        ''' <summary>
        ''' This stub stores the value but never applies it, and it starts at zero, whereas the real
        ''' ManagementOptions starts with an infinite timeout that bounds how long a query may wait.
        ''' </summary>
        Public Property Timeout() As TimeSpan
            Get
                Return mTimeout
            End Get
            Set(ByVal value As TimeSpan)
                mTimeout = value
            End Set
        End Property
    End Class

    Public Class EnumerationOptions
        Inherits ManagementOptions
    End Class

    ''' <summary>
    ''' Unlike the real collection, this stub implements neither ICollection nor IDisposable and
    ''' offers only enumeration.
    ''' </summary>
    Public Class ManagementObjectCollection
        Private ReadOnly mObjects As List(Of ManagementObject)

        Friend Sub New(ByVal objects As List(Of ManagementObject))
            mObjects = objects
        End Sub

        Public Function GetEnumerator() As ManagementObjectEnumerator
            Return New ManagementObjectEnumerator(mObjects.GetEnumerator())
        End Function

        ' Disposable: the For Each of HasClockChanged disposes it.
        Public Class ManagementObjectEnumerator
            Implements IDisposable

            Private mItems As List(Of ManagementObject).Enumerator

            Friend Sub New(ByVal items As List(Of ManagementObject).Enumerator)
                mItems = items
            End Sub

            Public Function MoveNext() As Boolean
                Return mItems.MoveNext()
            End Function

            Public ReadOnly Property Current() As ManagementBaseObject
                Get
                    Return mItems.Current
                End Get
            End Property

            Public Sub Dispose() Implements IDisposable.Dispose
                mItems.Dispose()
            End Sub
        End Class
    End Class

    Public Class ManagementBaseObject
        Private ReadOnly mProperties As PropertyDataCollection

        Friend Sub New(ByVal properties As PropertyData())
            mProperties = New PropertyDataCollection(properties)
        End Sub

        Public ReadOnly Property Properties() As PropertyDataCollection
            Get
                Return mProperties
            End Get
        End Property
    End Class

    Public Class ManagementObject
        Inherits ManagementBaseObject

        Friend Sub New(ByVal ParamArray properties As PropertyData())
            MyBase.New(properties)
        End Sub
    End Class

    Public Class PropertyDataCollection
        Private ReadOnly mProperties As PropertyData()

        Friend Sub New(ByVal properties As PropertyData())
            mProperties = properties
        End Sub

        Public Function GetEnumerator() As PropertyDataEnumerator
            Return New PropertyDataEnumerator(mProperties)
        End Function

        Public Class PropertyDataEnumerator
            Private ReadOnly mProperties As PropertyData()
            Private mIndex As Integer = -1

            Friend Sub New(ByVal properties As PropertyData())
                mProperties = properties
            End Sub

            Public Function MoveNext() As Boolean
                mIndex += 1
                Return mIndex < mProperties.Length
            End Function

            Public ReadOnly Property Current() As PropertyData
                Get
                    Return mProperties(mIndex)
                End Get
            End Property
        End Class
    End Class

    Public Class PropertyData
        Private ReadOnly mName As String
        Private ReadOnly mValue As Object

        Friend Sub New(ByVal name As String, ByVal value As Object)
            mName = name
            mValue = value
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return mName
            End Get
        End Property

        Public ReadOnly Property Value() As Object
            Get
                Return mValue
            End Get
        End Property
    End Class
End Namespace
