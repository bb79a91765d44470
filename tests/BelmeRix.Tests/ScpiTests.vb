Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' Remote control of the demo program: lines go to its SCPI port on loopback as a client sends
''' them, the server thread queues them and runs FormMain.ScpiParseLine for each command.
''' </summary>
<Collection("Program")>
Public Class ScpiTests
    Implements IDisposable

    Private ReadOnly Program As DemoProgram
    Private ReadOnly Client As New TcpClient("127.0.0.1", 5025)

    Public Sub New(ByVal program As DemoProgram)
        Me.Program = program
        Client.ReceiveTimeout = 5000
        Ask("*CLS;*ESR?")
    End Sub

    ''' <summary>Sends one line and returns the reply lines it asks for, joined by "|".</summary>
    Private Function Ask(ByVal line As String, Optional ByVal replies As Integer = 1) As String
        Client.GetStream.Write(Encoding.ASCII.GetBytes(line & vbCrLf), 0, line.Length + 2)
        Dim text As String = ""
        Dim buf(4095) As Byte
        Do Until text.EndsWith(vbCrLf) And Split(text, vbCrLf).Length > replies
            Dim n As Integer = Client.GetStream.Read(buf, 0, buf.Length)
            text &= Encoding.ASCII.GetString(buf, 0, n)
        Loop
        Return text.TrimEnd(ControlChars.Cr, ControlChars.Lf).Replace(vbCrLf, "|")
    End Function

    ''' <summary>Sends a line that gives no reply and returns what SYST:ERR? then says.</summary>
    Private Function ErrorAfter(ByVal line As String) As String
        Client.GetStream.Write(Encoding.ASCII.GetBytes(line & vbCrLf), 0, line.Length + 2)
        Return Ask("SYST:ERR?")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Client.Close()
    End Sub

    <Fact>
    Public Sub CommonCommandsAndEventRegister()
        Assert.StartsWith("Cyrivik PPD,BelmeRix,", Ask("*idn?"))
        ErrorAfter("SYST:NONE")
        ' Error 1 (undefined header) sets bit 1 of the event status register.
        Assert.Equal("2", Ask("*ESR?"))
        Assert.Equal("0", Ask("*CLS;*ESR?"))
    End Sub

    <Fact>
    Public Sub SystemChannelsAndTreeKeptAcrossSemicolons()
        ' COUN? leaves the path at SYSTem:CHANnel, so MAXV? continues there; a new line starts at
        ' the root again.
        Assert.Equal("3|600,300", Ask("SYSTem:CHANnel:COUNt?;MAXV? (@1:2)", 2))
        Assert.Equal("-113,""Undefined header""", ErrorAfter("MAXV? (@1)"))
    End Sub

    <Fact>
    Public Sub CurveAddedRunOnTwoChannelsAndSourceSettings()
        ' CURV:ADD stores the curve file and refuses a name stored before.
        File.Delete(Program.Main.DefaultCurveDir & "SCPI curve.crv")
        Assert.Contains("SCPI curve", Ask("CURV:VI 40,10;MPP 32,9.2;ADD 'SCPI curve';:CURV:CAT?").Split(","c))
        Assert.Equal("SCPI curve,SCPI curve", Ask("SOUR:CURV 'SCPI curve',(@1,2);CURV? (@1,2)"))
        Assert.Equal("800,600", Ask("sour:irr 800,(@1);IRR 600,(@2);IRR? (@1,2)"))
        Assert.Equal("-222,""Data out of range""", ErrorAfter("SOUR:IRR 5000,(@1)"))
        ' The relays close on the next hardware cycles, then the channel follows the curve near Voc.
        Assert.Equal("0,""No error""", ErrorAfter("OUTP ON,(@1,2)"))
        Thread.Sleep(1500)
        Assert.Equal("ON,ON", Ask("OUTP:STAT? (@1,2)"))
        Dim volts As Double
        For i = 1 To 40
            volts = Double.Parse(Ask("MEAS:VOLT? (@1)"), Globalization.CultureInfo.InvariantCulture)
            If volts > 30 Then Exit For
            Thread.Sleep(250)
        Next
        Assert.InRange(volts, 30.0, 41.0)
    End Sub

    <Fact>
    Public Sub ProfileArrayStatusSenseTriggerAbort()
        Assert.Equal("P.0", Ask("PROF:CAT?"))
        Assert.Equal("2,3", Ask("ARR:SIZE 2,3;SIZE?"))
        Assert.Equal("0", Ask("STAT:OPER:COND?"))
        Assert.Equal("4,8", Ask("SENS:AVER 2,(@1);AVER 3,(@2);AVER? (@1,2)"))
        ' Past the table, or past 5 with the DC channel 3 in the list: refused, and no channel changed.
        Assert.Equal("-222,""Data out of range""", ErrorAfter("SENS:AVER 8,(@1)"))
        Assert.Equal("-222,""Data out of range""", ErrorAfter("SENS:AVER 6,(@1,3)"))
        Assert.Equal("4", Ask("SENS:AVER? (@1)"))
        ' A module's bypass diode reads back as it was set.
        Assert.Equal("0,""No error""", ErrorAfter("ARR:ADD 'Diodes';:SOUR:ARR 'Diodes',(@3);:SOUR3:ARR:MOD1:DIO ON"))
        Assert.Equal("YES", Ask("SOUR3:ARR:MOD1:STR2:DIO?"))
        Assert.Equal("A.0", Ask("ARR:DEL 'Diodes';:SOUR:ARR? (@3)"))
        ' No profile on channel 1: the trigger cannot run, the abort finds nothing running.
        Assert.Equal("-200,""Execution error""", ErrorAfter("TRIG:TRAN (@1)"))
        Assert.Equal("-221,""Operation not allowed""", ErrorAfter("ABOR:TRAN (@1)"))
    End Sub

    <Fact>
    Public Sub UnitsAndChannelRangesReachTheHandler()
        ' 250000 mV is 250 V; the reversed range 2:1 selects both channels.
        Assert.Equal("250,250", Ask("SOUR:VOLT:PROT 250000 mV,(@2:1);PROT? (@1,2)"))
    End Sub

    <Theory>
    <InlineData("SOUR2:VOLT 5", "-114,""Header suffix out of range""")>
    <InlineData("SOUR:VOLT", "-109,""Missing parameter""")>
    <InlineData("SOUR:VOLT 1,(@1),3", "-108,""Parameter not allowed""")>
    <InlineData("SOUR:VOLT ON", "-104,""Data type error""")>
    <InlineData("OUTP MAYBE", "-141,""Invalid character data""")>
    <InlineData("SOUR:VOLT 1.2.3", "-120,""Numeric data error""")>
    <InlineData("SOUR:VOLT 5 A", "-131,""Invalid suffix""")>
    <InlineData("CURV:ADD 'open", "-150,""String data error""")>
    <InlineData("SOUR:IRR 800,(@1,x)", "-171,""Invalid expression""")>
    <InlineData("*CLS;;*CLS", "-102,""Syntax error""")>
    <InlineData("SYST::ERR?", "-110,""Command header error""")>
    Public Sub ParserErrors(ByVal line As String, ByVal message As String)
        Assert.Equal(message, ErrorAfter(line))
    End Sub
End Class
