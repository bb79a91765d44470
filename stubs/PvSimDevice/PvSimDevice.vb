' Stand-in for the photovoltaic simulator units that BelmeRixLink (DCS, SG), BelmeRixLinkETS,
' BelmeRixLinkETS_LIN and BelmeRixLinkETS_HPW drive over UDP. Every unit has an address, a MAC made
' from that address and a calibration block whose firmware string names its model (M001 DCS,
' M002 SG, M003/M007 ETS, M004 ETS_LIN, M005/M006 HPW). Any datagram on the discovery port is
' answered by every unit with its address and MAC. On the data port a unit keeps what commands 1
' (SetValues), 4 and 5 (current table), 6 (monitor) and 7 (calibration) send it, and answers 1, 5,
' 6 and 8 (calibration read) in its model's reply layout. Its output is an ideal source loaded by
' an ideal MPP tracker: the point of largest power on the table it was sent (or the setpoints
' after command 1), read back through its calibration, while relay bit 3 is on and neither
' shutdown nor an overvoltage trip holds it off.
'
'   mono PvSimDevice.exe <discovery port> <data port> <ip>,<Mxxx>,<revision>,<MaxVoc>,<MaxIsc> ...
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Module PvSimDevice

    Private Units As New List(Of Unit)
    Private Discovery As UdpClient

    Public Sub Main(ByVal args() As String)
        Start(args)
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>Opens the discovery port and every unit's data port and answers on background threads.</summary>
    Public Sub Start(ByVal args() As String)
        Discovery = New UdpClient(New IPEndPoint(IPAddress.Any, CInt(args(0))))
        Discovery.EnableBroadcast = True
        For a As Integer = 2 To args.Length - 1
            Dim u As New Unit(args(a), CInt(args(1)))
            Units.Add(u)
            Run(AddressOf u.Serve)
        Next
        Run(AddressOf AnswerDiscovery)
    End Sub

    Private Sub Run(ByVal work As ThreadStart)
        Dim t As New Thread(work)
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub AnswerDiscovery()
        Dim from As New IPEndPoint(IPAddress.Any, 0)
        Do
            Discovery.Receive(from)
            For Each u As Unit In Units
                Dim reply(9) As Byte
                u.Ip.GetAddressBytes().CopyTo(reply, 0)
                u.Mac.CopyTo(reply, 4)
                Discovery.Send(reply, reply.Length, from)
            Next
        Loop
    End Sub

End Module

Public Class Unit

    ' Indexes of the Singles in the calibration block (offset, gain pairs), as ReadCalConstants reads it.
    Const V_ADC = 0, I_ADC = 2, V_DAC = 4, I_DAC = 6, OV_DAC = 8

    Public Ip As IPAddress
    Public Mac() As Byte
    Private Sock As UdpClient
    Private Model As String
    Private Cal(127) As Byte

    ' What the program sent.
    Private VSet, ISet, Ovp As Double
    Private Flags As Byte
    Private Pid As Boolean
    Private CurveMode As Boolean
    Private Table() As Integer = {}
    Private Tripped As Boolean

    ''' <summary>spec is ip,Mxxx,revision,MaxVoc,MaxIsc.</summary>
    Public Sub New(ByVal spec As String, ByVal dataPort As Integer)
        Dim f() As String = spec.Split(","c)
        Ip = IPAddress.Parse(f(0))
        Model = f(1)
        Dim b() As Byte = Ip.GetAddressBytes()
        Mac = New Byte() {2, 0, b(0), b(1), b(2), b(3)}
        Dim voc As Double = Val(f(3)), isc As Double = Val(f(4))
        ' 16-bit converters spanning 120 % of the ratings; the DACs with an offset.
        SetF(0, 0) : SetF(1, voc * 1.2 / 65536)
        SetF(2, 0) : SetF(3, isc * 1.2 / 65536)
        SetF(4, 100) : SetF(5, 65536 / (voc * 1.2))
        SetF(6, 100) : SetF(7, 65536 / (isc * 1.2))
        SetF(8, 100) : SetF(9, 65536 / (voc * 1.2))
        SetF(10, 100) : SetF(11, 65536 / (isc * 1.2))
        SetF(12, voc) : SetF(13, isc) : SetF(14, voc * 1.1) : SetF(15, 0) : SetF(16, isc * 1.1) : SetF(17, voc * isc / 1000)
        Text.Encoding.ASCII.GetBytes(String.Format("SN{0:000}{1:000}{2:000}{3:000}", b(0), b(1), b(2), b(3)).PadRight(20)).CopyTo(Cal, 72)
        Text.Encoding.ASCII.GetBytes(("PVSIM32 " & Model & " Rev" & f(2)).PadRight(20)).CopyTo(Cal, 92)
        Sock = New UdpClient(New IPEndPoint(Ip, dataPort))
    End Sub

    Public Sub Serve()
        Dim from As New IPEndPoint(IPAddress.Any, 0)
        Do
            Dim reply() As Byte = Answer(Sock.Receive(from))
            If reply IsNot Nothing Then Sock.Send(reply, reply.Length, from)
        Loop
    End Sub

    Private Function Answer(ByVal p() As Byte) As Byte()
        Select Case p(3)
            Case 1
                CurveMode = False
                If Model = "M004" Then
                    VSet = FromAdc(W(p, 4), V_ADC) : ISet = FromAdc(W(p, 6), I_ADC) : Ovp = FromAdc(W(p, 8), V_ADC)
                Else
                    If Basic() Then Pid = W(p, 14) Or W(p, 16)
                    VSet = FromDac(W(p, 4), V_DAC)
                    ISet = If(Pid, FromAdc(W(p, 6), I_ADC), FromDac(W(p, 6), I_DAC))
                    Ovp = FromDac(W(p, 8), If(Ets(), V_DAC, OV_DAC))
                End If
                Flags = p(12)
                Return Reply(1)
            Case 4, 5
                ' Each packet carries half of the table after a 6-byte header, then 2 CRC bytes.
                Dim n As Integer = (p.Length - 8) \ 2
                If Table.Length <> 2 * n Then ReDim Table(2 * n - 1)
                For k As Integer = 0 To n - 1
                    Table(k + If(p(3) = 5, n, 0)) = W(p, 6 + 2 * k)
                Next
                If p(3) = 4 Then Return Nothing
                CurveMode = True
                Return Reply(5)
            Case 6
                Flags = p(4)
                If Model = "M004" Then
                    Ovp = FromAdc(W(p, 18), V_ADC)
                ElseIf Ets() Then
                    Ovp = FromDac(W(p, 18), V_DAC)
                Else
                    If Basic() Then Pid = W(p, 6) Or W(p, 8)
                    Ovp = FromDac(W(p, 12), OV_DAC)
                End If
                Return Reply(6)
            Case 7
                ' Calibration, limits and serial number; the firmware part stays the unit's own.
                Array.Copy(p, 4, Cal, 0, 92)
                Return New Byte() {p(2), 0}
            Case 8
                Dim r(131) As Byte
                Cal.CopyTo(r, 0)
                Dim crc As Integer = Crc16(Cal)
                r(130) = crc And 255 : r(131) = crc >> 8
                Return r
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Reply to command 1, 5 or 6: measured voltage and current codes, inputs and status where the
    ''' model's link class reads them; ETS and ETS_LIN add the analog inputs (0) and, to command 6,
    ''' 200 scope samples; ETS_LIN adds the heatsink temperature.
    ''' </summary>
    Private Function Reply(ByVal cmd As Integer) As Byte()
        Dim v, i As Double
        Output(v, i)
        Dim vc As Integer = Adc(v, V_ADC), ic As Integer = Adc(i, I_ADC)
        Dim lin As Boolean = Model = "M004"
        Dim at As Integer = If(Ets() Or lin, 12, 8)
        Dim st As Integer = at
        If cmd <> 1 Then st = at + 12
        If lin Then st += 2
        Dim n As Integer = st + 1
        If Ets() And cmd <> 1 Then n = 28
        If cmd = 6 And (Ets() Or lin) Then n = st + 1 + 800
        Dim r(n - 1) As Byte
        Put(r, 0, n)
        Put(r, 2, vc)
        Put(r, 4, ic)
        r(6) = Inputs()
        If cmd <> 1 Then
            Dim prod As Long = CLng(vc) * ic \ If(Model = "M001", 2048, 16384)
            Put(r, at, prod And &HFFFF) : Put(r, at + 2, prod >> 16)
            Put(r, at + 4, vc) : Put(r, at + 6, vc) : Put(r, at + 8, ic) : Put(r, at + 10, ic)
        End If
        If lin Then Put(r, st - 2, CInt(25 / 0.1611328125))
        If n > 800 Then
            For k As Integer = 0 To 199
                Put(r, st + 1 + 4 * k, vc)
                Put(r, st + 3 + 4 * k, ic)
            Next
        End If
        Return r
    End Function

    ''' <summary>The operating point an ideal MPP tracker finds on the output.</summary>
    Private Sub Output(ByRef v As Double, ByRef i As Double)
        Dim shutdown As Boolean = (Flags And If(Hpw(), 2, &H10)) <> 0
        If shutdown Then Tripped = False
        If (Flags And 8) = 0 Or shutdown Or Tripped Then Exit Sub
        If Not CurveMode Then
            v = VSet : i = ISet
        Else
            ' ETS_LIN: the first half maps voltage steps from 0 to currents; the others map
            ' voltage steps from one step up. A table ends in a run of one value (the floor
            ' current, or the one held past the MPP): only its first entry is a curve point.
            Dim n As Integer = If(Model = "M004", Table.Length \ 2, Table.Length)
            Dim last As Integer = n - 1
            While last > 0 AndAlso Table(last - 1) = Table(last)
                last -= 1
            End While
            For k As Integer = 0 To last
                Dim vk, ik As Double
                If Model = "M004" Then
                    vk = FromAdc(k * 2 * 65536 / Table.Length, V_ADC) : ik = FromAdc(Table(k), I_ADC)
                Else
                    vk = FromAdc((k + 1) * 65536 / Table.Length, V_ADC)
                    ik = If(Pid, FromAdc(Table(k), I_ADC), FromDac(Table(k), I_DAC))
                End If
                If vk * ik > v * i Then v = vk : i = ik
            Next
        End If
        If v > Ovp Then
            Tripped = True
            v = 0 : i = 0
        End If
    End Sub

    ''' <summary>Emergency loop closed (bit 0) and DC power on (bit 3); HPW also reports no OVP (bit 2) and no overtemperature (bit 7), the others an OVP trip as bit 5.</summary>
    Private Function Inputs() As Byte
        If Hpw() Then Return If(Tripped, 1 Or 8 Or 128, 1 Or 4 Or 8 Or 128)
        Return If(Tripped, 1 Or 8 Or 32, 1 Or 8)
    End Function

    Private Function Ets() As Boolean
        Return Model = "M003" Or Model = "M007"
    End Function

    Private Function Hpw() As Boolean
        Return Model = "M005" Or Model = "M006"
    End Function

    Private Function Basic() As Boolean
        Return Model = "M001" Or Model = "M002"
    End Function

    Private Function F(ByVal k As Integer) As Double
        Return BitConverter.ToSingle(Cal, 4 * k)
    End Function

    Private Sub SetF(ByVal k As Integer, ByVal value As Single)
        BitConverter.GetBytes(value).CopyTo(Cal, 4 * k)
    End Sub

    Private Function FromAdc(ByVal code As Double, ByVal k As Integer) As Double
        Return F(k) + F(k + 1) * code
    End Function

    Private Function FromDac(ByVal code As Integer, ByVal k As Integer) As Double
        Return (code - F(k)) / F(k + 1)
    End Function

    Private Function Adc(ByVal value As Double, ByVal k As Integer) As Integer
        Return CInt(Math.Max(0, Math.Min(65535, Math.Round((value - F(k)) / F(k + 1)))))
    End Function

    Private Shared Function W(ByVal p() As Byte, ByVal k As Integer) As Integer
        Return p(k) + p(k + 1) * 256
    End Function

    Private Shared Sub Put(ByVal r() As Byte, ByVal k As Integer, ByVal value As Long)
        r(k) = CByte(value And 255)
        r(k + 1) = CByte((value >> 8) And 255)
    End Sub

    ''' <summary>CRC-16, reflected polynomial &amp;HA001, start value 0, as the link classes compute it.</summary>
    Private Shared Function Crc16(ByVal bytes() As Byte) As Integer
        Dim crc As Integer = 0
        For Each c As Byte In bytes
            crc = crc Xor c
            For j As Integer = 0 To 7
                If (crc And 1) <> 0 Then crc = (crc >> 1) Xor &HA001 Else crc >>= 1
            Next
        Next
        Return crc
    End Function

End Class
