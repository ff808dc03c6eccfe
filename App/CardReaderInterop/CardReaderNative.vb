' Declares the exported functions of the native card-reader library proRFL.DLL, along with
' module-level buffers and a status value. The declared calls read a card, encode guest and
' limited cards, erase a card, sound the buzzer, convert between hex and ASCII, and decode card
' data. Every call returns an Integer result from the native side. Text the library hands back
' arrives in a StringBuilder argument, so the caller must size that builder before the call.
Imports System.Runtime.InteropServices
Imports System.Text

Namespace CardReaderInterop
Module CardReaderNative
#Region "Từ khóa khai báo - thuật toán liên quan tới thẻ từ"
    'Khai báo hàm từ thư viện Smart Card
    <DllImport("proRFL.DLL", EntryPoint:="ReadCard", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.StdCall)>
    Public Function ReadCard(ByVal COM As Integer, _
                        ByVal CardNr As StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' Declare statements without a CharSet marshal String and StringBuilder arguments as ANSI. COM
    ''' is passed as a Byte here, while ReadCard takes it as an Integer. Room, Lift and Extra go in
    ''' as strings, and the encoded card data comes back in CardNr.
    ''' </summary>
    Declare Function GuestCard Lib "proRFL.DLL" Alias "GuestCard" (ByVal COM As Byte, ByVal CaseNr As Integer, _
                                                                     ByVal TimeIn As Integer, ByVal TimeOut As Integer, _
                                                                     ByVal Floor As Integer, ByVal LiftAccess As Integer, _
                                                                     ByVal Room As String, _
                                                                     ByVal Lift As String, _
                                                                     ByVal Extra As String, _
                                                                     ByVal CardNr As StringBuilder) _
                                                                    As Integer

    ''' <summary>
    ''' The library writes its version text into DLLVersion, so the builder needs enough capacity
    ''' beforehand.
    ''' </summary>
    Declare Function GetDLLVersion Lib "proRFL.DLL" Alias "GetDLLVersion" (ByVal DLLVersion As StringBuilder) As Integer

    ''' <summary>
    ''' The Alias points to the lower-case export initializeUSB, because export names are matched
    ''' exactly.
    ''' </summary>
    Public Declare Function InitializeUSB Lib "proRFL.DLL" Alias "initializeUSB" ( _
                                                          ByVal COM As Byte) As Integer

    ''' <summary>
    ''' With no Alias, the entry point looked up is the declared name, Buzzer. NrbBuzz is passed
    ''' straight through to the native call.
    ''' </summary>
    Public Declare Function Buzzer Lib "proRFL.DLL" ( _
                                                            ByVal COM As Byte, _
                                                            ByVal NrbBuzz As Integer) As Integer

    ''' <summary>
    ''' CardErase takes a COM byte and an extra Integer, and returns the card text in CardNr like
    ''' the other encoders.
    ''' </summary>
    Declare Function CardErase Lib "proRFL.DLL" Alias "CardErase" (ByVal COM As Byte, ByVal nr As Integer, _
                                                                    ByVal CardNr As StringBuilder) As Integer


    ''' <summary>
    ''' LimitCard mirrors GuestCard but has no Floor, LiftAccess or Extra arguments.
    ''' </summary>
    Declare Function LimitCard Lib "proRFL.DLL" Alias "LimitCard" (ByVal COM As Byte, ByVal Case_nr As Integer, _
                                                                     ByVal time_in As Integer, ByVal time_out As Integer, _
                                                                      ByVal Room As String, _
                                                                           ByVal Lift As String, _
                                                                     ByVal CardNr As StringBuilder) As Integer

    ''' <summary>
    ''' hex_a and a_hex take the two texts in opposite order, and AMountOfAsc gives the length to
    ''' convert.
    ''' </summary>
    Declare Function HexA Lib "proRFL.DLL" Alias "hex_a" (ByVal CardID As String, ByVal CardAsc As String, _
                                                             ByVal AMountOfAsc As Integer) As Integer

    Declare Function AHex Lib "proRFL.DLL" Alias "a_hex" (ByVal CardAsc As String, ByVal CardID As String, _
                                                             ByVal AMountOfAsc As Integer) As Integer

    ''' <summary>
    ''' The three GetXxxByCardDataStr calls decode card text held in CardNr. The card type from the
    ''' first call is the CardType argument of the other two, which return the lock number and the
    ''' end time.
    ''' </summary>
    Declare Function GetCardTypeByCardDataStr Lib "proRFL.DLL" Alias "GetCardTypeByCardDataStr" (ByVal CardNr As StringBuilder, ByVal CardType As StringBuilder) As Integer

    Declare Function GetGuestLockNoByCardDataStr Lib "proRFL.DLL" Alias "GetGuestLockNoByCardDataStr" (ByVal CardType As Integer, ByVal CardNr As StringBuilder, ByVal LockNo As StringBuilder) As Integer

    Declare Function GetGuestETimeByCardDataStr Lib "proRFL.DLL" Alias "GetGuestETimeByCardDataStr" (ByVal CardType As Integer, ByVal CardNr As StringBuilder, ByVal ETime As StringBuilder) As Integer

    ''' <summary>
    ''' With As New, VB gives each listed variable its own instance, so ReadBuffer and WriteBuffer
    ''' are two separate builders, each with an initial capacity of 128.
    ''' </summary>
    Public ReadBuffer, WriteBuffer As New StringBuilder(128)
    ''' <summary>
    ''' StatusCode is module-wide state, shared by every caller of this module.
    ''' </summary>
    Public StatusCode As Integer
    Public Function IsDeviceReady() As Boolean
        Return True
    End Function
    Public Function ValidateCardData(ByRef CardData As String) As Boolean
        Return True
    End Function
#End Region

End Module
End Namespace
