''' <summary>
''' Models a photovoltaic current–voltage curve from Voc, Isc, Vmp and Imp using a single
''' exponential equation. CalculateCurve samples voltage evenly between two bounds into parallel
''' voltage, current and power arrays. It fills private work arrays first, then copies them into the
''' arrays the read-only properties hand out, so callers holding those arrays see the update.
''' Property setters clamp their inputs to the allowed ranges.
''' </summary>
Public Class SolarCurve

    Private _Voc As Double = 100
    Private _Isc As Double = 10
    Private _Vmp As Double = 90
    Private _Imp As Double = 9
    Private _Eref As Double = 1000
    Private _Tref As Double = 25
    Private _points As Integer = 1024
    Private _CurveX(1023) As Double
    Private _CurveY(1023) As Double
    Private _CurveY2(1023) As Double
    Private _TCurveX(1023) As Double
    Private _TCurveY(1023) As Double
    Private _TCurveY2(1023) As Double

    ReadOnly Property CurveX As Double()
        Get
            Return _CurveX
        End Get
    End Property
    ReadOnly Property CurveY As Double()
        Get
            Return _CurveY
        End Get
    End Property
    ReadOnly Property CurveY2 As Double()
        Get
            Return _CurveY2
        End Get
    End Property
    ''' <summary>
    ''' Minimum 10 points. ReDim without Preserve clears every array, so CalculateCurve must run
    ''' again after a change.
    ''' </summary>
    Property Points As Integer
        Get
            Return _points
        End Get
        Set(value As Integer)
            _points = value
            If (_points < 10) Then _points = 10
            ReDim _CurveX(_points - 1)
            ReDim _CurveY(_points - 1)
            ReDim _CurveY2(_points - 1)
            ReDim _TCurveX(_points - 1)
            ReDim _TCurveY(_points - 1)
            ReDim _TCurveY2(_points - 1)
        End Set
    End Property
    Property Voc As Double
        Get
            Return _Voc
        End Get
        Set(value As Double)
            _Voc = value
            If (_Voc < 0) Then _Voc = 0
        End Set
    End Property
    Property Isc As Double
        Get
            Return _Isc
        End Get
        Set(value As Double)
            _Isc = value
            If (_Isc < 0) Then _Isc = 0
        End Set
    End Property
    Property Imp As Double
        Get
            Return _Imp
        End Get
        Set(value As Double)
            _Imp = value
            If (_Imp < 0) Then _Imp = 0
        End Set
    End Property
    Property Vmp As Double
        Get
            Return _Vmp
        End Get
        Set(value As Double)
            _Vmp = value
            If (_Vmp < 0) Then _Vmp = 0
        End Set
    End Property
    Property Eref As Double
        Get
            Return _Eref
        End Get
        Set(value As Double)
            _Eref = value
            If (_Eref < 0) Then _Eref = 0
            If (_Eref > 2000) Then _Eref = 2000
        End Set
    End Property
    Property Tref As Double
        Get
            Return _Tref
        End Get
        Set(value As Double)
            _Tref = value
            If (_Tref < -100) Then _Tref = -100
            If (_Tref > 100) Then _Tref = 100
        End Set
    End Property

    Sub CalculateCurve(BeginVoltagePoint As Double, EndVoltagePoint As Double)
        Dim i As Integer
        Dim VBegin As Double

        For i = 0 To _points - 1
            ' Point i is Begin + i / (n - 1) × (End - Begin). With 1024 points over 0–100 V, the
            ' step is about 0.0978 V.
            VBegin = CDbl(i) / CDbl(_points - 1) * (EndVoltagePoint - BeginVoltagePoint)
            VBegin = VBegin + BeginVoltagePoint
            _TCurveY(i) = CurveEquation(VBegin)
            _TCurveX(i) = VBegin
            _TCurveY2(i) = _TCurveY(i) * _TCurveX(i)
        Next i
        Array.Copy(_TCurveX, _CurveX, _points)
        Array.Copy(_TCurveY, _CurveY, _points)
        Array.Copy(_TCurveY2, _CurveY2, _points)
    End Sub

    Function CurveEquation(V As Double) As Double
        Dim muC As Double
        Dim A As Double
        ' muC makes the curve pass through (Vmp, Imp). With the defaults, muC ≈ 0.0434 and A ≈
        ' 1e-10, so the current is 10 at 0 V, 9 at 90 V and about 0 at 100 V. Imp ≥ Isc or Voc = 0
        ' gives non-finite results.
        muC = (_Vmp / _Voc - 1) / Math.Log(1 - _Imp / _Isc)
        A = (1 - _Imp / _Isc) * Math.Exp(-1 * _Vmp / (muC * _Voc))
        CurveEquation = _Isc * (1 - A * (Math.Exp(V / (muC * _Voc)) - 1))
    End Function

End Class
