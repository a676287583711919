''' <summary>
''' Holds one instrument's sweep configuration as plain values with no checking or logic in any
''' setter. Most settings are kept as text, on/off options as Boolean, selections as Integer, and
''' four six-slot arrays hold per-index integers and codes. Because the class is marked
''' Serializable, all private fields, arrays included, travel with a serialized instance. CopyFrom,
''' CopyTo and the copy constructor copy every public property by reflection, so a property added
''' anywhere in the class is copied without further changes.
''' </summary>
<Serializable()>
Public Class ClassSaParameter
    ''' <summary>
    ''' Numeric-looking settings such as addresses, frequencies, levels and times are kept as
    ''' strings, so no parsing or range check happens here and any text, including Nothing, is
    ''' accepted.
    ''' </summary>
    Private SaNameValue As String
    Private InterfaceTypeValue As String
    Private AddrValue As String
    Private FreqStartValue As String
    Private FreqStopValue As String
    ''' <summary>
    ''' Boolean flags default to False and integer selections to 0 until they are assigned.
    ''' </summary>
    Private FreqCSValue As Boolean
    Private FreqDCcouplValue As Boolean
    Private ReferenceLevelDbmValue As String
    Private AttDbValue As String
    Private AttAutoValue As Boolean
    Private RbwValue As String
    Private RbwAutoValue As Boolean
    Private VbwValue As String
    Private VbwAutoValue As Boolean
    Private SweepTimeSValue As String
    Private SweepTimeAutoValue As Boolean
    Private DetectorValue As Integer
    ''' <summary>
    ''' New Integer(5) {} makes six elements, indices 0 to 5, all starting at 0; the string arrays
    ''' below likewise start as six Nothing entries.
    ''' </summary>
    Private DetectorDimValue As Integer() = New Integer(5) {}
    Private TraceModeValue As Integer
    Private DetectorCodeValue As String() = New String(5) {}
    Private TraceModeDimValue As Integer() = New Integer(5) {}
    Private TraceModeCodeValue As String() = New String(5) {}
    Private SweepCountValue As String
    Private PreAmpValue As Integer
    Private TracePointsValue As String
    Private MeasModeValue As Integer
    Private FreqMeasPointValue As String
    Private AddCommandValue As String
    Private TracePoints2Value As String
    Private TrigModeValue As String
    Private TrigSlopeValue As String
    Private TrigLevelValue As String
    Private TrigRetryLValue As String
    Private TrigDelayValue As String
    Private TrigTimoutValue As String
    Private TermCharValue As String

    ''' <summary>
    ''' Every property below is read/write and simply returns or replaces its backing field; that is
    ''' what lets the reflection-based copy methods set each one without special cases.
    ''' </summary>
    Public Property SaName As String
        Get
            Return SaNameValue
        End Get
        Set(ByVal value As String)
            SaNameValue = value
        End Set
    End Property

    Public Property InterfaceType As String
        Get
            Return InterfaceTypeValue
        End Get
        Set(ByVal value As String)
            InterfaceTypeValue = value
        End Set
    End Property

    Public Property Addr As String
        Get
            Return AddrValue
        End Get
        Set(ByVal value As String)
            AddrValue = value
        End Set
    End Property

#Region "FreqRange"
    Public Property FreqStart As String
        Get
            Return FreqStartValue
        End Get
        Set(ByVal value As String)
            FreqStartValue = value
        End Set
    End Property

    Public Property FreqStop As String
        Get
            Return FreqStopValue
        End Get
        Set(ByVal value As String)
            FreqStopValue = value
        End Set
    End Property

    ''' <summary>
    ''' The property name FreqCheckCS differs from its backing field FreqCSValue; the copy methods
    ''' work through property names, so the field name does not matter to them.
    ''' </summary>
    Public Property FreqCheckCS As Boolean
        Get
            Return FreqCSValue
        End Get
        Set(ByVal value As Boolean)
            FreqCSValue = value
        End Set
    End Property

    Public Property FreqDCcoupl As Boolean
        Get
            Return FreqDCcouplValue
        End Get
        Set(ByVal value As Boolean)
            FreqDCcouplValue = value
        End Set
    End Property
#End Region

#Region "RefLevelAtt"
    Public Property ReferenceLevelDbm As String
        Get
            Return ReferenceLevelDbmValue
        End Get
        Set(ByVal value As String)
            ReferenceLevelDbmValue = value
        End Set
    End Property

    Public Property AttDb As String
        Get
            Return AttDbValue
        End Get
        Set(ByVal value As String)
            AttDbValue = value
        End Set
    End Property

    Public Property AttAuto As Boolean
        Get
            Return AttAutoValue
        End Get
        Set(ByVal value As Boolean)
            AttAutoValue = value
        End Set
    End Property
#End Region

#Region "Bandwidth"
    Public Property Rbw As String
        Get
            Return RbwValue
        End Get
        Set(ByVal value As String)
            RbwValue = value
        End Set
    End Property

    Public Property RbwAuto As Boolean
        Get
            Return RbwAutoValue
        End Get
        Set(ByVal value As Boolean)
            RbwAutoValue = value
        End Set
    End Property

    Public Property Vbw As String
        Get
            Return VbwValue
        End Get
        Set(ByVal value As String)
            VbwValue = value
        End Set
    End Property

    Public Property VbwAuto As Boolean
        Get
            Return VbwAutoValue
        End Get
        Set(ByVal value As Boolean)
            VbwAutoValue = value
        End Set
    End Property
#End Region

#Region "SweepSetup"
    Public Property SweepTimeS As String
        Get
            Return SweepTimeSValue
        End Get
        Set(ByVal value As String)
            SweepTimeSValue = value
        End Set
    End Property

    Public Property SweepTimeAuto As Boolean
        Get
            Return SweepTimeAutoValue
        End Get
        Set(ByVal value As Boolean)
            SweepTimeAutoValue = value
        End Set
    End Property
#End Region
    Public Property Detector As Integer
        Get
            Return DetectorValue
        End Get
        Set(ByVal value As Integer)
            DetectorValue = value
        End Set
    End Property

    ''' <summary>
    ''' Getter and setter hand out the array reference itself, so a caller that changes an element
    ''' changes this instance's data, and a caller that assigns a shorter or longer array replaces
    ''' the six-slot default.
    ''' </summary>
    Public Property DetectorN() As Integer()
        Get
            Return DetectorDimValue
        End Get
        Set(ByVal value As Integer())
            DetectorDimValue = value
        End Set
    End Property

    Public Property TraceMode As Integer
        Get
            Return TraceModeValue
        End Get
        Set(ByVal value As Integer)
            TraceModeValue = value
        End Set
    End Property

    ''' <summary>
    ''' Same reference semantics as DetectorN: the string array is shared, not duplicated, on get
    ''' and set.
    ''' </summary>
    Public Property DetectorCode() As String()
        Get
            Return DetectorCodeValue
        End Get
        Set(ByVal value As String())
            DetectorCodeValue = value
        End Set
    End Property

    Public Property TraceModeN() As Integer()
        Get
            Return TraceModeDimValue
        End Get
        Set(ByVal value As Integer())
            TraceModeDimValue = value
        End Set
    End Property

    Public Property TraceModeCode() As String()
        Get
            Return TraceModeCodeValue
        End Get
        Set(ByVal value As String())
            TraceModeCodeValue = value
        End Set
    End Property
#Region "Additional settings"
    Public Property SweepCount As String
        Get
            Return SweepCountValue
        End Get
        Set(ByVal value As String)
            SweepCountValue = value
        End Set
    End Property

    Public Property PreAmp As Integer
        Get
            Return PreAmpValue
        End Get
        Set(ByVal value As Integer)
            PreAmpValue = value
        End Set
    End Property

    ''' <summary>
    ''' TracePoint is backed by TracePointsValue and TracePoint2 by TracePoints2Value; the property
    ''' names are the ones a serialized or copied instance is read through.
    ''' </summary>
    Public Property TracePoint As String
        Get
            Return TracePointsValue
        End Get
        Set(ByVal value As String)
            TracePointsValue = value
        End Set
    End Property

    Public Property MeasMode As Integer
        Get
            Return MeasModeValue
        End Get
        Set(ByVal value As Integer)
            MeasModeValue = value
        End Set
    End Property

    Public Property FreqMeasPoint As String
        Get
            Return FreqMeasPointValue
        End Get
        Set(ByVal value As String)
            FreqMeasPointValue = value
        End Set
    End Property

    Public Property AddCommand As String
        Get
            Return AddCommandValue
        End Get
        Set(ByVal value As String)
            AddCommandValue = value
        End Set
    End Property

    Public Property TracePoint2 As String
        Get
            Return TracePoints2Value
        End Get
        Set(ByVal value As String)
            TracePoints2Value = value
        End Set
    End Property
#End Region

#Region "Trigger settings"
    ''' <summary>
    ''' Trigger values are stored as text like the other numeric settings, so any unit or format is
    ''' left to the code that uses them.
    ''' </summary>
    Public Property TrigMode As String
        Get
            Return TrigModeValue
        End Get
        Set(ByVal value As String)
            TrigModeValue = value
        End Set
    End Property

    Public Property TrigSlope As String
        Get
            Return TrigSlopeValue
        End Get
        Set(ByVal value As String)
            TrigSlopeValue = value
        End Set
    End Property

    Public Property TrigLevel As String
        Get
            Return TrigLevelValue
        End Get
        Set(ByVal value As String)
            TrigLevelValue = value
        End Set
    End Property

    Public Property TrigRetryL As String
        Get
            Return TrigRetryLValue
        End Get
        Set(ByVal value As String)
            TrigRetryLValue = value
        End Set
    End Property

    Public Property TrigDelay As String
        Get
            Return TrigDelayValue
        End Get
        Set(ByVal value As String)
            TrigDelayValue = value
        End Set
    End Property

    Public Property TrigTimout As String
        Get
            Return TrigTimoutValue
        End Get
        Set(ByVal value As String)
            TrigTimoutValue = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' A new instance leaves strings Nothing, flags False, integers 0 and the four arrays at six
    ''' default slots.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Builds an independent object whose values come from Param; because CopyFrom copies array
    ''' references, the four arrays are shared with Param rather than duplicated.
    ''' </summary>
    Public Sub New(ByVal Param As ClassSaParameter)
        CopyFrom(Param)
    End Sub
    ''' <summary>
    ''' Overwrites every public property of this instance with the value from param; if param is
    ''' Nothing, reading the instance property throws a reflection exception before anything useful
    ''' is copied.
    ''' </summary>
    Public Sub CopyFrom(ByVal param As ClassSaParameter)
        ' GetProperties returns the public properties, including TermChar declared after this
        ' method, so placement in the class has no effect on what gets copied.
        For Each p In GetType(ClassSaParameter).GetProperties()
            ' Each setter only assigns its own field, so the order in which the properties come
            ' back cannot change the result; for example, copying a source with FreqStart "1000"
            ' leaves this instance's FreqStart at "1000" regardless of order.
            p.SetValue(Me, p.GetValue(param, Nothing), Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Mirror of CopyFrom: pushes this instance's values into param, replacing all of its
    ''' properties, with the same shared-array behaviour and the same exception when param is
    ''' Nothing.
    ''' </summary>
    Public Sub CopyTo(ByVal param As ClassSaParameter)
        For Each p In GetType(ClassSaParameter).GetProperties()
            p.SetValue(param, p.GetValue(Me, Nothing), Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Although declared last, TermChar is a public property like the rest and is therefore
    ''' included in both copy directions.
    ''' </summary>
    Public Property TermChar As String
        Get
            Return TermCharValue
        End Get
        Set(ByVal value As String)
            TermCharValue = value
        End Set
    End Property

End Class
