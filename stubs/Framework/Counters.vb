' Stand-in for the Telroro.Framework.Platform counters: a duration counter and the administration
' that keeps counter values per set.
Namespace Telroro.Framework.Platform.CommonHelpers.Counters

    ''' <summary>
    ''' Measures the time between Start and Stop.
    ''' </summary>
    Public Interface IDurationCounter
        Sub Start()
        Sub [Stop]()
        ReadOnly Property DurationInSeconds As Decimal
    End Interface

    ''' <summary>
    ''' A duration counter over a Stopwatch.
    ''' </summary>
    Public Class StopwatchDurationCounter
        Implements IDurationCounter

        Private watch As New Stopwatch()

        Public Sub Start() Implements IDurationCounter.Start
            Me.watch.Restart()
        End Sub

        Public Sub [Stop]() Implements IDurationCounter.Stop
            Me.watch.Stop()
        End Sub

        Public ReadOnly Property DurationInSeconds As Decimal Implements IDurationCounter.DurationInSeconds
            Get
                Return CDec(Me.watch.Elapsed.TotalSeconds)
            End Get
        End Property

    End Class

End Namespace

Namespace Telroro.Framework.Platform.CommonHelpers.Counters.Administration

    ''' <summary>
    ''' Keeps counter values per set.
    ''' </summary>
    Public Interface ICountersAdministration
        Sub AddCounterValue(ByVal setGID As Guid, ByVal counterGID As Guid, ByVal value As Decimal)
        Function ToXml(ByVal setGID As Guid) As String
    End Interface

    ''' <summary>
    ''' Keeps the values in memory and writes a set as a data set with its schema.
    ''' </summary>
    Public Class CountersAdministration
        Implements ICountersAdministration

        Private sets As New Dictionary(Of Guid, List(Of KeyValuePair(Of Guid, Decimal)))

        Public Sub AddCounterValue(ByVal setGID As Guid, ByVal counterGID As Guid, ByVal value As Decimal) Implements ICountersAdministration.AddCounterValue
            If Not Me.sets.ContainsKey(setGID) Then
                Me.sets.Add(setGID, New List(Of KeyValuePair(Of Guid, Decimal)))
            End If
            Me.sets(setGID).Add(New KeyValuePair(Of Guid, Decimal)(counterGID, value))
        End Sub

        ''' <summary>
        ''' Table Counters with string columns GID and Value (invariant, fixed-point).
        ''' </summary>
        Public Function ToXml(ByVal setGID As Guid) As String Implements ICountersAdministration.ToXml
            Dim ds As New DataSet("CountersSet")
            Dim table As DataTable = ds.Tables.Add("Counters")
            table.Columns.Add("GID", GetType(String))
            table.Columns.Add("Value", GetType(String))
            If Me.sets.ContainsKey(setGID) Then
                For Each counter As KeyValuePair(Of Guid, Decimal) In Me.sets(setGID)
                    table.Rows.Add(counter.Key.ToString(), counter.Value.ToString(Globalization.CultureInfo.InvariantCulture))
                Next
            End If
            Dim writer As New IO.StringWriter()
            ds.WriteXml(writer, XmlWriteMode.WriteSchema)
            Return writer.ToString()
        End Function

    End Class

End Namespace
