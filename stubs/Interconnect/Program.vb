' STAND-IN for the Interconnect device (and its modem), which is not available here: a console
' program that serves the program's RS232 or modem link on a pseudo-terminal (see Device.vb).
'
'   mono Interconnect.exe --link /tmp/interconnect-com3 --memory /tmp/interconnect-memory
'                         [--calls /tmp/calls.txt] [--modem [--pin 1234]]
'
' It prints the pseudo-terminal's slave path; --link makes a symbolic link to it, so that
' DESKTOPSERIALIO_COM3=/tmp/interconnect-com3 makes it the program's COM3. --memory is the folder
' of the device's memory images (kept across runs); --calls the call-log file (missing: no
' calls). --modem: the device first plays a Hayes modem (dial ATDTW...;, then the remote access
' PIN, default 0000; TC hangs up). Each command received is logged on one line.
' Standard input: "drop" drops the modem carrier (NO CARRIER), "quit" ends the program, as does
' Ctrl+C. At the end of standard input the program goes on serving.
'
' Call log: one call a line, blank lines skipped, seven fields separated by commas:
'   type,yyyy-MM-dd HH:mm:ss,caller id,duration,pulses,hang-up reason,phone number
'   type           Local, STD, TollFree, LongDistance or Barred
'   caller id      4 digits selcall, 6 digits six-digit id, 2 digits ALE
'   duration       seconds (0-65535); pulses 0-65535
'   hang-up reason Busy, PhoneDTMF, HangupCall, CallTimeout, VoxTimeout or LineReversal
'   phone number   digits, at most 16 (may be empty)
' For example:
'   STD,2024-05-01 14:30:05,1234,125,3,HangupCall,0298765432
'   Local,2024-05-02 09:05:59,07,40,1,PhoneDTMF,5551234
' A line that does not parse is left out (and logged). SBILLINGERASE empties the file.
Imports System.Threading
Imports Mono.Unix
Imports Mono.Unix.Native

Module Program

    Private Const USAGE As String = "usage: mono Interconnect.exe --link PATH --memory FOLDER [--calls FILE] [--modem [--pin 1234]]"

    Function Main(ByVal Args() As String) As Integer
        Dim Link As String = Nothing
        Dim Memory As String = Nothing
        Dim Calls As String = Nothing
        Dim Modem As Boolean
        Dim Pin As String = "0000"
        Dim Bad As Boolean
        Dim i As Integer
        Do While i < Args.Length AndAlso Not Bad
            Dim Value As String = If(i + 1 < Args.Length, Args(i + 1), Nothing)
            Select Case Args(i)
                Case "--link" : Link = Value : i += 1
                Case "--memory" : Memory = Value : i += 1
                Case "--calls" : Calls = Value : Bad = Value Is Nothing : i += 1
                Case "--pin" : Pin = Value : i += 1
                Case "--modem" : Modem = True
                Case Else : Bad = True
            End Select
            i += 1
        Loop
        If Bad OrElse Link Is Nothing OrElse Memory Is Nothing OrElse Pin Is Nothing Then
            Console.Error.WriteLine(USAGE)
            Return 2
        End If

        Dim TheDevice As New Device(Memory, Calls, Modem, Pin)
        Try
            Console.WriteLine(TheDevice.Open(Link))
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
        Console.WriteLine(String.Format("Interconnect on {0}, {1}, memory {2}, calls {3}, clock {4:yyyy-MM-dd HH:mm}; stdin: drop, quit",
                                        Link, If(Modem, "modem, PIN " & Pin, "RS232"), Memory, If(Calls, "none"), TheDevice.Clock))

        ' Ctrl+C (or kill) stops the device, which removes the link. Not Console.CancelKeyPress:
        ' Mono's console driver would take over the terminal.
        Dim Signals() As UnixSignal = {New UnixSignal(Signum.SIGINT), New UnixSignal(Signum.SIGTERM)}
        Dim Watcher As New Thread(Sub()
                                      UnixSignal.WaitAny(Signals)
                                      TheDevice.Stop()
                                  End Sub)
        Watcher.IsBackground = True
        Watcher.Start()
        Dim Input As New Thread(Sub()
                                    Dim Reader As New IO.StreamReader(Console.OpenStandardInput())
                                    Dim Line As String = Reader.ReadLine()
                                    Do Until Line Is Nothing
                                        Select Case Line.Trim()
                                            Case "drop" : TheDevice.DropCarrier()
                                            Case "quit" : TheDevice.Stop() : Return
                                            Case ""
                                            Case Else : Console.WriteLine("stdin: drop, quit")
                                        End Select
                                        Line = Reader.ReadLine()
                                    Loop
                                End Sub)
        Input.IsBackground = True
        Input.Start()
        TheDevice.Serve()
        Return 0
    End Function

End Module
