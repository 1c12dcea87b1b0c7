' Stand-in for the tiltmeter probe on the handheld's serial port: a System.IO.Ports.SerialPort,
' compiled into the program in place of the framework's, whose probe answers the commands "C"
' (calibration record), "D" (one reading), "F" (the readings in its memory) and "S" (fob synch) from
' the text file that the setting TILTPORT_PROBE names, read again at each command.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Threading

Namespace Global.System.IO.Ports

    Public Class SerialPort
        Private ReadOnly myInput As New List(Of Byte)
        Private myOpen As Boolean
        Public Event DataReceived As SerialDataReceivedEventHandler
        Public Property Encoding As Text.Encoding = Text.Encoding.ASCII

        Public Sub New(ByVal portName As String, ByVal baudRate As Integer)
        End Sub
        Public Sub Open()
            myOpen = True
        End Sub
        Public Sub Close()
            myOpen = False
            SyncLock myInput
                myInput.Clear()
            End SyncLock
        End Sub
        Public ReadOnly Property IsOpen() As Boolean
            Get
                Return myOpen
            End Get
        End Property

        Public Sub Write(ByVal text As String)
            If Not myOpen Then Throw New InvalidOperationException("The port is closed.")
            For Each strCommand As String In text.Split(ControlChars.Cr)
                Select Case strCommand
                    Case "C"
                        reply(100, calibrationRecord(readProbe()))
                    Case "D"
                        reply(100, readingFrame(readProbe()))
                    Case "F"
                        reply(100, memoryDump(readProbe()))
                    Case "S"
                        ' The fob starts registering, then is registered a few seconds later.
                        reply(500, New Byte() {Asc("S")})
                        reply(3000, New Byte() {Asc("S")})
                End Select
            Next
        End Sub

        Public Function Read(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            SyncLock myInput
                Dim n As Integer = Math.Min(count, myInput.Count)
                myInput.CopyTo(0, buffer, offset, n)
                myInput.RemoveRange(0, n)
                Return n
            End SyncLock
        End Function

        Public Function ReadExisting() As String
            SyncLock myInput
                Dim strText As String = Encoding.GetString(myInput.ToArray())
                myInput.Clear()
                Return strText
            End SyncLock
        End Function

        ''' <summary>
        ''' The reply arrives a moment later, in pieces of four bytes as the line delivers it, and
        ''' DataReceived is raised on another thread for each piece.
        ''' </summary>
        Private Sub reply(ByVal delay As Integer, ByVal bytes() As Byte)
            Dim worker As New Thread(Sub()
                                         Thread.Sleep(delay)
                                         For iPos As Integer = 0 To bytes.Length - 1 Step 4
                                             If Not myOpen Then Return
                                             SyncLock myInput
                                                 myInput.AddRange(New ArraySegment(Of Byte)(bytes, iPos, Math.Min(4, bytes.Length - iPos)))
                                             End SyncLock
                                             RaiseEvent DataReceived(Me, Nothing)
                                             Thread.Sleep(5)
                                         Next
                                     End Sub)
            worker.IsBackground = True
            worker.Start()
        End Sub

        ''' <summary>
        ''' The probe's state: lines of "Name = value", the coefficients as six numbers.
        ''' </summary>
        Private Function readProbe() As Dictionary(Of String, String)
            Dim probe As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each strLine As String In File.ReadAllLines(Environment.GetEnvironmentVariable("TILTPORT_PROBE"))
                If strLine.Contains("=") Then probe(strLine.Split("="c)(0).Trim()) = strLine.Substring(strLine.IndexOf("="c) + 1).Trim()
            Next
            Return probe
        End Function

        ''' <summary>
        ''' "C", samples at 1, AP, AC, BP and BC from 5, probe number at 101, units at 105, operator
        ''' at 106-108, calibration day, month and year at 109-111; &amp;HFF when there is no
        ''' calibration.
        ''' </summary>
        Private Function calibrationRecord(ByVal probe As Dictionary(Of String, String)) As Byte()
            If Not probe.ContainsKey("CalDate") OrElse probe("CalDate") = "" Then Return New Byte() {&HFF}
            Dim rec(111) As Byte
            rec(0) = Asc("C")
            putHighFirst(rec, 1, BitConverter.GetBytes(CInt(probe("Samples"))))
            Dim iPos As Integer = 5
            For Each strName As String In New String() {"AP", "AC", "BP", "BC"}
                For Each strValue As String In probe(strName).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                    putHighFirst(rec, iPos, BitConverter.GetBytes(Single.Parse(strValue, CultureInfo.InvariantCulture)))
                    iPos += 4
                Next
            Next
            putHighFirst(rec, 101, BitConverter.GetBytes(CInt(probe("ProbeNo"))))
            rec(105) = Asc(probe("Units"))
            Text.Encoding.ASCII.GetBytes(probe("Operator").PadRight(3), 0, 3, rec, 106)
            Dim dCal As Date = Date.ParseExact(probe("CalDate"), "yyyy-MM-dd", CultureInfo.InvariantCulture)
            rec(109) = dCal.Day
            rec(110) = dCal.Month
            rec(111) = dCal.Year Mod 100
            Return rec
        End Function

        ''' <summary>
        ''' "R", the A count at 1-2, the B count at 3-4 and the battery byte at 13.
        ''' </summary>
        Private Function readingFrame(ByVal probe As Dictionary(Of String, String)) As Byte()
            Dim frame(15) As Byte
            frame(0) = Asc("R")
            putHighFirst(frame, 1, BitConverter.GetBytes(CUShort(probe("ACount"))))
            putHighFirst(frame, 3, BitConverter.GetBytes(CUShort(probe("BCount"))))
            frame(13) = CByte(probe("Battery"))
            Return frame
        End Function

        ''' <summary>
        ''' Batches of 256 bytes, each a block with the number of records held at 0-1 and then
        ''' fifteen records: "R" and the A max, A min, B max and B min counts at 1, 3, 5 and 7. The
        ''' records are "Memory = Amax Amin Bmax Bmin, ..."; a block of zeros follows the last.
        ''' </summary>
        Private Function memoryDump(ByVal probe As Dictionary(Of String, String)) As Byte()
            Dim records() As String = If(probe.ContainsKey("Memory"), probe("Memory"), "").Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            Dim dump((records.Length \ 15 + 1) * 256 - 1) As Byte
            For iBatch As Integer = 0 To records.Length \ 15
                putHighFirst(dump, iBatch * 256, BitConverter.GetBytes(CUShort(records.Length)))
            Next
            For iRecord As Integer = 0 To records.Length - 1
                Dim iPos As Integer = (iRecord \ 15) * 256 + (iRecord Mod 15 + 1) * 16
                Dim counts() As String = records(iRecord).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                dump(iPos) = Asc("R")
                For iCount As Integer = 0 To 3
                    putHighFirst(dump, iPos + 1 + iCount * 2, BitConverter.GetBytes(CUShort(counts(iCount))))
                Next
            Next
            Return dump
        End Function

        Private Shared Sub putHighFirst(ByVal target() As Byte, ByVal index As Integer, ByVal bytes() As Byte)
            If BitConverter.IsLittleEndian Then Array.Reverse(bytes)
            bytes.CopyTo(target, index)
        End Sub
    End Class

End Namespace
