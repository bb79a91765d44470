' Stand-in for the outside SCPI parser library that FormMain.TypesAndScpiParsing.vb calls
' (namespace SCPI, class SCPIClass.SCPIparser). Written from its callers; not the original library.
'
' Parse takes one line and returns its commands one by one: the first with ResetTree True,
' each next one (after a ';') when called again with the same line and ResetTree False.
' Return codes: 0 a command is ready (CommandSpec is its index in the table below, in the
' order of FormMain.InitScpiVectors), 1 to 12 an error (see the constants), 255 no command
' left on the line.
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace SCPIClass
    Public Class SCPIparser
        Public Shared SuffixNumbers(15) As Integer
        Public ResetTree As Boolean
        Public CommandSpec As Integer
        Public ParType As Integer
        Public ValueCharDataItem As String
        Public ValueDouble As Double
        Public ValueString As String
        Public ValueBool As Boolean
        Public ParUnits As String
        Public ListIsRange As Boolean
        Public ListRangeFirst, ListRangeLast As Integer
        Public SuffixCount As Integer

        Private Const UNDEFINED_HEADER As Integer = 1
        Private Const INVALID_SUFFIX As Integer = 2
        Private Const MISSING_PARAMETER As Integer = 3
        Private Const TOO_MANY_PARAMETERS As Integer = 4
        Private Const WRONG_DATA_TYPE As Integer = 5
        Private Const INVALID_CHAR_DATA As Integer = 6
        Private Const NUMERIC_DATA_ERROR As Integer = 7
        Private Const INVALID_UNIT As Integer = 8
        Private Const STRING_DATA_ERROR As Integer = 9
        Private Const INVALID_LIST As Integer = 10
        Private Const SYNTAX_ERROR As Integer = 11
        Private Const HEADER_ERROR As Integer = 12
        Private Const END_OF_LINE As Integer = 255

        ' One command per FormMain.ScpiVectorTable entry, same order. Header: lower case letters
        ' are the part the short form may leave out, [ ] an optional node, # a numeric suffix,
        ' ? a query. Parameters after the blank: D number (/unit it may carry), B boolean
        ' (/word for true/word for false besides ON and OFF), S string or character data,
        ' C channel list (@..), N numeric list; a trailing ? makes the parameter optional.
        Private Shared ReadOnly Table() As String = {
            "*CLS", "*ESR?", "*IDN?", "*OPC", "*OPC?", "*RST", "*WAI",
            "SYSTem:ERRor?", "SYSTem:REMote", "SYSTem:REMote?", "SYSTem:LOCal",
            "SYSTem:CHANnel:COUNt?", "SYSTem:CHANnel:SERial? C?", "SYSTem:CHANnel:MAXVoltage? C?",
            "SYSTem:CHANnel:MAXCurrent? C?", "SYSTem:CHANnel:MAXOVoltage? C?", "SYSTem:VERsion?",
            "SYSTem:GROup:CATalog?", "SYSTem:GROup:DELEte:ALL", "SYSTem:GROup:DEFine:PARallel D,C?",
            "SYSTem:GROup:PARallel? D", "SYSTem:GROup:DEFine:SERies D,C?", "SYSTem:GROup:SERies? D",
            "SYSTem:GROup:SET",
            "CURVe:READFile S", "CURVe:VI D/V,D/A", "CURVe:VI?", "CURVe:MPP D/V,D/A", "CURVe:MPP?",
            "CURVe:FF D", "CURVe:FF?", "CURVe:BETA D,D", "CURVe:BETA?", "CURVe:KF D/V,D", "CURVe:KF?",
            "CURVe:ADD S", "CURVe:DELete S", "CURVe:CATalog?",
            "PROFile:READFile S", "PROFile:DELete S", "PROFile:CATalog?",
            "ARRay:SIZE D,D", "ARRay:SIZE?", "ARRay:ADD S", "ARRay:SELect S", "ARRay:SELect?",
            "ARRay:MODule#[:STRing#]:CURVe S", "ARRay:MODule#[:STRing#]:CURVe?",
            "ARRay:MODule#[:STRing#]:PROFile S", "ARRay:MODule#[:STRing#]:PROFile?",
            "ARRay:MULTiplier D", "ARRay:MULTiplier?", "ARRay:DELete S", "ARRay:CATalog?",
            "[SOURce]:CURVe S,C?", "[SOURce]:CURVe? C?", "[SOURce]:IRRadiance D,C?",
            "[SOURce]:IRRadiance? C?", "[SOURce]:TEMPerature D/CEL,C?", "[SOURce]:TEMPerature? C?",
            "[SOURce]:PROFile S,C?", "[SOURce]:PROFile? C?", "[SOURce]:PROFile:OFFSet D,C?",
            "[SOURce]:PROFile:OFFSet? C?", "[SOURce]:VOLTage:PROTection[:LEVel] D/V,C?",
            "[SOURce]:VOLTage:PROTection[:LEVel]? C?", "[SOURce]:ARRay S,C?", "[SOURce]:ARRay? C?",
            "[SOURce#]:ARRay:MODule#[:STRing#]:IRRadiance D",
            "[SOURce#]:ARRay:MODule#[:STRing#]:IRRadiance?",
            "[SOURce#]:ARRay:MODule#[:STRing#]:TEMPerature D/CEL",
            "[SOURce#]:ARRay:MODule#[:STRing#]:TEMPerature?",
            "[SOURce#]:ARRay:MODule#[:STRing#]:DIOde B",
            "[SOURce#]:ARRay:MODule#[:STRing#]:DIOde?",
            "[SOURce#]:ARRay:MODule#[:STRing#]:RESistance D/OHM",
            "[SOURce#]:ARRay:MODule#[:STRing#]:RESistance?",
            "[SOURce#]:ARRay:EXECute",
            "STATus:OPERation:CONDition? C?",
            "SENSe:DLOG:TINTerval D/S", "SENSe:DLOG:TINTerval?", "SENSe:DLOG:NAME S", "SENSe:DLOG:NAME?",
            "SENSe:DLOG:ENABle C?", "SENSe:DLOG:ENABle? C?", "SENSe:DLOG:DATA N", "SENSe:DLOG:DATA?",
            "SENSe:PROFile:SPeed D,C?", "SENSe:PROFile:SPeed? C?", "SENSe:PROFile:LOOP B,C?",
            "SENSe:PROFile:LOOP? C?", "SENSe:AVERage D,C?", "SENSe:AVERage? C?",
            "SENSe:P D,C?", "SENSe:P? C?", "SENSe:I D,C?", "SENSe:I? C?", "SENSe:D D,C?", "SENSe:D? C?",
            "SENSe:MPPTRacking:CURVe S", "SENSe:MPPTRacking:CURVe?",
            "SENSe:MPPTRacking:PROFile S", "SENSe:MPPTRacking:PROFile?",
            "SENSe:MPPTRacking:TRIGger D/S,D/S", "SENSe:MPPTRacking:TRIGger?",
            "SENSe:MPPTRacking:MAXimum D/S,D/S", "SENSe:MPPTRacking:MAXimum?",
            "SENSe:MPPTRacking:VALue D/PCT,D/PCT", "SENSe:MPPTRacking:VALue?",
            "SENSe:MPPTRacking:TOLerance D/PCT,D/PCT", "SENSe:MPPTRacking:TOLerance?",
            "SENSe:MPPTRacking:ENABle C?", "SENSe:MPPTRacking:ENABle? C?", "SENSe:ENERgy:RESet C?",
            "MEASure[:SCALar]:CURRent[:DC]? C?", "MEASure[:SCALar]:CURRent:AC? C?",
            "MEASure[:SCALar]:VOLTage[:DC]? C?", "MEASure[:SCALar]:VOLTage:AC? C?",
            "MEASure[:SCALar]:POWer[:DC]? C?", "MEASure[:SCALar]:MPP? C?",
            "MEASure[:SCALar]:MPPTRacking?", "MEASure[:SCALar]:ENERgy? C?",
            "TRIGger:DLOG[:IMMediate]", "TRIGger:TRANsient[:IMMediate] C?",
            "TRIGger:TRANsient[:IMMediate]:PAUse C?", "TRIGger:TRANsient[:IMMediate]:RESume C?",
            "TRIGger:MPPTRacking[:IMMediate]",
            "ABORt:DLOG", "ABORt:TRANsient C?", "ABORt:MPPTRacking",
            "OUTPut[:STATe] B,C?", "OUTPut[:STATe]? C?", "OUTPut:PROTection:CLEar C?",
            "SYSTem:CHANnel:MAXPower? C?", "SYSTem:CHANnel:MAXOVCurrent? C?",
            "CURVe:EN50530:MPP D/W,D/V", "CURVe:EN50530:MPP?",
            "CURVe:EN50530:SIMulation B/TF/CSI,B/DYN/STA", "CURVe:EN50530:SIMulation?", "CURVe:EN50530:ADD",
            "[SOURce]:VOLTage D/V,C?", "[SOURce]:VOLTage? C?", "[SOURce]:CURRent D/A,C?",
            "[SOURce]:CURRent? C?", "[SOURce]:EN50530:VOLTage D/V,C?", "[SOURce]:EN50530:VOLTage? C?",
            "[SOURce]:EN50530:POWer D/W,C?", "[SOURce]:EN50530:POWer? C?",
            "[SOURce]:EN50530:TECHnology B/TF/CSI,C?", "[SOURce]:EN50530:TECHnology? C?",
            "[SOURce]:EN50530:SIMulation B/DYN/STA,C?", "[SOURce]:EN50530:SIMulation? C?",
            "[SOURce]:EXECute C?", "[SOURce]:CURRent:PROTection[:LEVel] D/A,C?",
            "[SOURce]:CURRent:PROTection[:LEVel]? C?",
            "SENSe:VP D,C?", "SENSe:VP? C?", "SENSe:VI D,C?", "SENSe:VI? C?", "SENSe:VD D,C?", "SENSe:VD? C?",
            "SENSe:MODe B/PV/PS,C?", "SENSe:MODe? C?", "SENSe:INL B,C?", "SENSe:INL? C?",
            "SENSe:ILEnergy D,C?", "SENSe:ILEnergy? C?", "SENSe:DI B,C?", "SENSe:DI? C?",
            "SYSTem:CC B,C?", "SYSTem:CC? C?"}

        Private Class Node
            Public LongName, ShortName As String
            Public IsOptional, HasSuffix As Boolean
        End Class

        Private Class Command
            Public Header As String
            Public Nodes As New List(Of Node)
            Public IsQuery As Boolean
            Public Params() As String
        End Class

        Private Class Param
            Public Kind As Integer
            Public Dbl As Double
            Public Units As String = ""
            Public Bool As Boolean
            Public Str As String
            Public Items As New List(Of Integer())
        End Class

        Private Commands As New List(Of Command)
        Private Pars As New List(Of Param)
        Private Selected() As Integer
        Private CurLine As String
        Private CurPos As Integer
        Private CurPath As String = ""
        Private SuffixRejected As Boolean

        Private Shared ReadOnly NumberRx As New Regex("^([+-]?(?:\d+(?:\.\d*)?|\.\d+)(?:[eE][+-]?\d+)?)\s*([A-Za-z%/][A-Za-z0-9/]*)?$")
        Private Shared ReadOnly CharDataRx As New Regex("^[A-Za-z][A-Za-z0-9_]*$")
        Private Shared ReadOnly HeaderRx As New Regex("^[A-Za-z][A-Za-z0-9]*(:[A-Za-z][A-Za-z0-9]*)*$")
        Private Shared ReadOnly ListItemRx As New Regex("^(\d+)(?:\s*:\s*(\d+))?$")
        Private Shared ReadOnly Prefixes() As String = {"", "K", "M", "U", "N", "MA"}
        Private Shared ReadOnly PrefixValues() As Double = {1, 1000.0, 0.001, 0.000001, 0.000000001, 1000000.0}

        Public Sub New()
            For Each entry In Table
                Dim cmd As New Command
                Dim blank As Integer = entry.IndexOf(" "c)
                cmd.Header = If(blank < 0, entry, entry.Substring(0, blank))
                cmd.Params = If(blank < 0, New String() {}, entry.Substring(blank + 1).Split(","c))
                cmd.IsQuery = cmd.Header.EndsWith("?")
                If Not cmd.Header.StartsWith("*") Then
                    For Each part In cmd.Header.TrimEnd("?"c).Replace("[:", "[").Replace("[", ":[").Split(":"c)
                        If part = "" Then Continue For
                        Dim word As String = part.Trim("["c, "]"c)
                        Dim n As New Node
                        n.IsOptional = part.StartsWith("[")
                        n.HasSuffix = word.EndsWith("#")
                        n.LongName = word.TrimEnd("#"c).ToUpper
                        n.ShortName = Regex.Match(word, "^[A-Z0-9]+").Value
                        cmd.Nodes.Add(n)
                    Next
                End If
                Commands.Add(cmd)
            Next
        End Sub

        Public Function Parse(ByVal line As String) As Integer
            If ResetTree OrElse line <> CurLine Then
                CurLine = If(line, "")
                CurPos = 0
                If ResetTree Then CurPath = ""
            End If
            Pars.Clear()

            ' The next command ends at a ';' outside quotes and parentheses.
            If CurPos >= CurLine.Length OrElse CurLine.Substring(CurPos).Trim = "" Then Return END_OF_LINE
            Dim i As Integer = CurPos
            Dim quote As Char = Nothing
            Dim depth As Integer = 0
            Do While i < CurLine.Length
                Dim c As Char = CurLine(i)
                If quote <> Nothing Then
                    If c = quote Then quote = Nothing
                ElseIf c = "'"c Or c = """"c Then
                    quote = c
                ElseIf c = "("c Then
                    depth += 1
                ElseIf c = ")"c Then
                    depth -= 1
                ElseIf c = ";"c And depth <= 0 Then
                    Exit Do
                End If
                i += 1
            Loop
            Dim text As String = CurLine.Substring(CurPos, i - CurPos).Trim
            CurPos = i + 1
            If text = "" Then Return SYNTAX_ERROR

            Dim blank As Integer = text.IndexOfAny(New Char() {" "c, ControlChars.Tab})
            Dim header As String = If(blank < 0, text, text.Substring(0, blank))
            Dim args As String = If(blank < 0, "", text.Substring(blank + 1).Trim)

            ' Find the command
            Dim found As Integer = -1
            Dim tokens() As String = Nothing
            Dim suffixes As New List(Of Integer)
            If header.StartsWith("*") Then
                For k = 0 To Commands.Count - 1
                    If String.Equals(Commands(k).Header, header, StringComparison.OrdinalIgnoreCase) Then found = k
                Next
                If found < 0 Then Return UNDEFINED_HEADER
            Else
                Dim isQuery As Boolean = header.EndsWith("?")
                Dim h As String = If(isQuery, header.Substring(0, header.Length - 1), header)
                Dim absolute As Boolean = h.StartsWith(":")
                If absolute Then h = h.Substring(1)
                If Not HeaderRx.IsMatch(h) Then Return HEADER_ERROR
                ' A header without a leading ':' continues from the path of the previous command.
                If Not absolute And CurPath <> "" Then h = CurPath & ":" & h
                tokens = h.ToUpper.Split(":"c)
                SuffixRejected = False
                For k = 0 To Commands.Count - 1
                    If Commands(k).IsQuery = isQuery And Commands(k).Nodes.Count > 0 Then
                        suffixes.Clear()
                        If MatchNodes(Commands(k), 0, tokens, 0, suffixes) Then
                            found = k
                            Exit For
                        End If
                    End If
                Next
                If found < 0 Then Return If(SuffixRejected, INVALID_SUFFIX, UNDEFINED_HEADER)
            End If
            Dim cmd As Command = Commands(found)

            ' Parameters
            Dim err As Integer = SplitParams(args)
            If err <> 0 Then Return err
            Dim required As Integer = 0
            For Each p In cmd.Params
                If Not p.EndsWith("?") Then required += 1
            Next
            If Pars.Count < required Then Return MISSING_PARAMETER
            If Pars.Count > cmd.Params.Length Then Return TOO_MANY_PARAMETERS
            For k = 0 To Pars.Count - 1
                err = CheckParam(Pars(k), cmd.Params(k).TrimEnd("?"c).Split("/"c))
                If err <> 0 Then Return err
            Next

            CommandSpec = found
            SuffixCount = 0
            For Each n In cmd.Nodes
                If n.HasSuffix Then SuffixCount += 1
            Next
            For k = 0 To SuffixNumbers.Length - 1
                SuffixNumbers(k) = If(k < suffixes.Count, suffixes(k), 0)
            Next
            If tokens IsNot Nothing Then CurPath = String.Join(":", tokens, 0, tokens.Length - 1)
            Return 0
        End Function

        ' Matches the header tokens from token t on against the nodes from node n on. A node left
        ' out gets suffix 0.
        Private Function MatchNodes(ByVal cmd As Command, ByVal n As Integer, ByVal tokens() As String, ByVal t As Integer, ByVal suffixes As List(Of Integer)) As Boolean
            If n = cmd.Nodes.Count Then Return t = tokens.Length
            Dim node As Node = cmd.Nodes(n)
            Dim mark As Integer = suffixes.Count
            If t < tokens.Length Then
                For Each name In New String() {node.LongName, node.ShortName}
                    Dim tok As String = tokens(t)
                    If tok.StartsWith(name) Then
                        Dim rest As String = tok.Substring(name.Length)
                        If rest = "" Or (rest <> "" And rest.Trim("0123456789".ToCharArray) = "") Then
                            If rest <> "" And (Not node.HasSuffix Or rest.Length > 6) Then
                                SuffixRejected = True
                            Else
                                If node.HasSuffix Then suffixes.Add(If(rest = "", 0, CInt(rest)))
                                If MatchNodes(cmd, n + 1, tokens, t + 1, suffixes) Then Return True
                                suffixes.RemoveRange(mark, suffixes.Count - mark)
                            End If
                        End If
                    End If
                Next
            End If
            If node.IsOptional Then
                If node.HasSuffix Then suffixes.Add(0)
                If MatchNodes(cmd, n + 1, tokens, t, suffixes) Then Return True
                suffixes.RemoveRange(mark, suffixes.Count - mark)
            End If
            Return False
        End Function

        ' Splits the parameter text at commas outside quotes and parentheses and reads each item.
        Private Function SplitParams(ByVal args As String) As Integer
            If args = "" Then Return 0
            Dim start As Integer = 0
            Dim quote As Char = Nothing
            Dim depth As Integer = 0
            For i = 0 To args.Length
                If i < args.Length Then
                    Dim c As Char = args(i)
                    If quote <> Nothing Then
                        If c = quote Then quote = Nothing
                        Continue For
                    ElseIf c = "'"c Or c = """"c Then
                        quote = c
                        Continue For
                    ElseIf c = "("c Then
                        depth += 1
                    ElseIf c = ")"c Then
                        depth -= 1
                    End If
                    If c <> ","c Or depth > 0 Then Continue For
                End If
                Dim p As New Param
                Dim err As Integer = ReadParam(args.Substring(start, i - start).Trim, p)
                If err <> 0 Then Return err
                Pars.Add(p)
                start = i + 1
            Next
            Return 0
        End Function

        Private Function ReadParam(ByVal s As String, ByVal p As Param) As Integer
            If s = "" Then Return SYNTAX_ERROR
            Dim c As Char = s(0)
            If c = "'"c Or c = """"c Then
                If s.Length < 2 OrElse s(s.Length - 1) <> c Then Return STRING_DATA_ERROR
                Dim inner As String = s.Substring(1, s.Length - 2)
                ' A quote inside is written twice.
                If inner.Replace(c & c, "").Contains(c) Then Return STRING_DATA_ERROR
                p.Kind = 4
                p.Str = inner.Replace(c & c, c)
            ElseIf c = "("c Then
                If s(s.Length - 1) <> ")"c Then Return INVALID_LIST
                Dim inner As String = s.Substring(1, s.Length - 2).Trim
                p.Kind = 7
                If inner.StartsWith("@") Then
                    p.Kind = 8
                    inner = inner.Substring(1)
                End If
                For Each part In inner.Split(","c)
                    Dim m As Match = ListItemRx.Match(part.Trim)
                    Dim first, last As Integer
                    If Not m.Success OrElse Not Integer.TryParse(m.Groups(1).Value, first) Then Return INVALID_LIST
                    If m.Groups(2).Success Then
                        If Not Integer.TryParse(m.Groups(2).Value, last) Then Return INVALID_LIST
                        p.Items.Add(New Integer() {first, last})
                    Else
                        p.Items.Add(New Integer() {first})
                    End If
                Next
            Else
                Dim m As Match = NumberRx.Match(s)
                If m.Success Then
                    p.Kind = 1
                    p.Dbl = Double.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture)
                    p.Units = m.Groups(2).Value.ToUpper
                ElseIf CharDataRx.IsMatch(s) Then
                    p.Kind = 3
                    p.Str = s.ToUpper
                ElseIf Char.IsDigit(c) Or c = "+"c Or c = "-"c Or c = "."c Then
                    Return NUMERIC_DATA_ERROR
                Else
                    Return SYNTAX_ERROR
                End If
            End If
            Return 0
        End Function

        ' Checks a parameter against its table entry: spec(0) is the type letter, the rest its
        ' unit or its two boolean words.
        Private Function CheckParam(ByVal p As Param, ByVal spec() As String) As Integer
            Select Case spec(0)
                Case "D"
                    If p.Kind <> 1 Then Return WRONG_DATA_TYPE
                    If p.Units <> "" Then
                        If spec.Length < 2 Then Return INVALID_UNIT
                        Dim k As Integer = Array.IndexOf(Prefixes, p.Units.Substring(0, Math.Max(0, p.Units.Length - spec(1).Length)))
                        If Not p.Units.EndsWith(spec(1)) Or k < 0 Then Return INVALID_UNIT
                        p.Dbl *= PrefixValues(k)
                    End If
                Case "B"
                    If p.Kind = 1 Then
                        If p.Units <> "" Then Return INVALID_UNIT
                        p.Bool = p.Dbl <> 0
                    ElseIf p.Kind = 3 Then
                        If p.Str = "ON" Or (spec.Length > 2 AndAlso p.Str = spec(1)) Then
                            p.Bool = True
                        ElseIf p.Str = "OFF" Or (spec.Length > 2 AndAlso p.Str = spec(2)) Then
                            p.Bool = False
                        Else
                            Return INVALID_CHAR_DATA
                        End If
                    Else
                        Return WRONG_DATA_TYPE
                    End If
                    p.Kind = 2
                Case "S"
                    If p.Kind <> 3 And p.Kind <> 4 Then Return WRONG_DATA_TYPE
                Case "C"
                    If p.Kind <> 8 Then Return WRONG_DATA_TYPE
                Case "N"
                    If p.Kind <> 7 Then Return WRONG_DATA_TYPE
            End Select
            Return 0
        End Function

        Public Sub ReturnParameterType(ByVal n As Integer)
            ParType = If(n < Pars.Count, Pars(n).Kind, 0)
        End Sub
        Public Sub ReturnCharDataItem(ByVal n As Integer)
            ValueCharDataItem = Pars(n).Str
        End Sub
        Public Sub ReturnDouble(ByVal n As Integer)
            ValueDouble = Pars(n).Dbl
            ParUnits = Pars(n).Units
        End Sub
        Public Sub ReturnString(ByVal n As Integer)
            ValueString = Pars(n).Str
            ParUnits = Pars(n).Units
        End Sub
        Public Sub ReturnBoolean(ByVal n As Integer)
            ValueBool = Pars(n).Bool
        End Sub

        ' Selects item index of list parameter n for ReturnListInt: 0 when it exists, 1 past the end.
        Public Function GetNumericList(ByVal n As Integer, ByVal index As Byte) As Integer
            Return SelectItem(n, index, 7)
        End Function
        Public Function GetChannelList(ByVal n As Integer, ByVal index As Byte) As Integer
            Return SelectItem(n, index, 8)
        End Function
        Private Function SelectItem(ByVal n As Integer, ByVal index As Integer, ByVal kind As Integer) As Integer
            If n >= Pars.Count OrElse Pars(n).Kind <> kind OrElse index >= Pars(n).Items.Count Then Return 1
            Selected = Pars(n).Items(index)
            Return 0
        End Function

        ' Returns the list item last selected (FormMain always passes 0).
        Public Sub ReturnListInt(ByVal n As Integer)
            ListIsRange = Selected.Length = 2
            ListRangeFirst = Selected(0)
            ListRangeLast = Selected(Selected.Length - 1)
        End Sub
    End Class
End Namespace
