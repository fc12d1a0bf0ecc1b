' Stand-in for the device driver's ADwin.Driver.ADwinSystem: written from its callers in ADCANdb,
' not the original. There is no device here: the stand-in is one device, number 1, whose DATA
' arrays are plain arrays that it holds, and it records what is done to it in Protokoll.
Imports System.ComponentModel
Imports System.IO

Namespace ADwin.Driver

    Public Enum CommunicationState
        Ok = 0
        NoConnection = 1
    End Enum

    Public Class ADwinSystem
        Inherits Component

        ''' <summary>The number of the stand-in device.</summary>
        Public Const StandInDevice As Integer = 1
        ''' <summary>The free memory that the stand-in device reports, in bytes.</summary>
        Public Const StandInMemory As Integer = 1048576

        Private ReadOnly mDatas As New Dictionary(Of Integer, Data)

        Public Property DeviceNumber As Integer = StandInDevice
        ''' <summary>What was done to the device, a line each: "Boot 6", "Load file", "Start 1".</summary>
        Public ReadOnly Property Protokoll As New List(Of String)
        Public ReadOnly Property Processes As ProcessCollection

        Public Sub New()
            Processes = New ProcessCollection(Me)
        End Sub

        Public Sub Boot(ByVal value As Integer)
            Protokoll.Add("Boot " & value)
        End Sub

        Public Function TestCommunication() As CommunicationState
            Return If(DeviceNumber = StandInDevice, CommunicationState.Ok, CommunicationState.NoConnection)
        End Function

        Public Function GetFreeMemory(ByVal memory As Integer) As Integer
            Return StandInMemory
        End Function

        ''' <summary>The DATA array of that number.</summary>
        Public ReadOnly Property Datas(ByVal number As Integer) As Data
            Get
                If Not mDatas.ContainsKey(number) Then mDatas(number) = New Data
                Return mDatas(number)
            End Get
        End Property

    End Class

    Public Class ProcessCollection

        Private ReadOnly mSystem As ADwinSystem

        Friend Sub New(ByVal system As ADwinSystem)
            mSystem = system
        End Sub

        ''' <summary>Loads a process file; the file must exist.</summary>
        Public Sub Load(ByVal file As String)
            If Not IO.File.Exists(file) Then Throw New FileNotFoundException("The process file does not exist.", file)
            mSystem.Protokoll.Add("Load " & file)
        End Sub

        Default Public ReadOnly Property Item(ByVal number As Integer) As Process
            Get
                Return New Process(mSystem, number)
            End Get
        End Property

    End Class

    Public Class Process

        Private ReadOnly mSystem As ADwinSystem
        Private ReadOnly mNumber As Integer

        Friend Sub New(ByVal system As ADwinSystem, ByVal number As Integer)
            mSystem = system
            mNumber = number
        End Sub

        Public Sub Start()
            mSystem.Protokoll.Add("Start " & mNumber)
        End Sub

    End Class

    ''' <summary>A DATA array of the device; its elements are numbered from 1.</summary>
    Public Class Data

        ''' <summary>The array's elements, as the device's process writes them.</summary>
        Public Property Values As Double() = New Double() {}

        Public ReadOnly Property Length As Integer
            Get
                Return Values.Length
            End Get
        End Property

        Public Sub GetAsInt32(ByVal startIndex As Integer, ByVal count As Integer, ByVal data As Integer(), ByVal offset As Integer)
            For i As Integer = 0 To count - 1
                data(offset + i) = CInt(Values(startIndex - 1 + i))
            Next
        End Sub

        Public Sub GetAsSingle(ByVal startIndex As Integer, ByVal count As Integer, ByVal data As Single(), ByVal offset As Integer)
            For i As Integer = 0 To count - 1
                data(offset + i) = CSng(Values(startIndex - 1 + i))
            Next
        End Sub

    End Class

End Namespace
