' Records audio from the system's default wave-input device into a RIFF WAVE file through winmm,
' and hands each captured buffer to listeners as an event. Record fills the shared format, then
' OpenWaveRecordingDevice allocates, pins, prepares and queues twenty buffers, then OpenFile
' writes the RIFF, fmt and open data chunks, and only then is capture started. CallBackRecording
' runs for each filled buffer: it appends the buffer to the data chunk, copies it into a reused
' array, raises an event and queues the header again. AddMarker collects cue points while
' recording runs. StopRecording releases the device and buffers, and CloseFile then writes the cue
' and label chunks and seals the file. m_fRecording stops Record from starting twice and stops the
' callback once recording ends.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Collection
Public Class WaveIn

#Region "Win32 API Declarations"

#Region "General Declarations"

#Region "Win32 MMIO Declarations"
    ''' <summary>
    ''' The A-suffixed aliases take ANSI strings, so file names and chunk codes are passed as 8-bit
    ''' characters.
    ''' </summary>
    Private Declare Function mmioClose Lib "winmm.dll" (ByVal hmmio As IntPtr, ByVal uFlags As Integer) As Integer
    Private Declare Function mmioOpen Lib "winmm.dll" Alias "mmioOpenA" (ByVal szFileName As String, ByRef lpmmioinfo As MMIOINFO, ByVal dwOpenFlags As Integer) As IntPtr
    Private Declare Function mmioWrite Lib "winmm.dll" (ByVal hmmio As IntPtr, ByVal pch As IntPtr, ByVal cch As Integer) As Integer
    Private Declare Function mmioStringToFOURCC Lib "winmm.dll" Alias "mmioStringToFOURCCA" (ByVal sz As String, ByVal uFlags As Integer) As Integer
    Private Declare Function mmioAscend Lib "winmm.dll" (ByVal hmmio As IntPtr, ByRef lpck As MMCKINFO, ByVal uFlags As Integer) As Integer
    Private Declare Function mmioCreateChunk Lib "winmm.dll" (ByVal hmmio As IntPtr, ByRef lpck As MMCKINFO, ByVal uFlags As Integer) As Integer
    Private Declare Function mmioDescend Lib "winmm.dll" (ByVal hmmio As IntPtr, ByVal lpck As MMCKINFO, ByVal lpckParent As MMCKINFO, ByVal uFlags As Integer) As Integer
    Private Declare Function mmioRead Lib "winmm.dll" (ByVal hmmio As IntPtr, ByVal pch As Integer, ByVal cch As Integer) As Integer
    Private Declare Function mmioSeek Lib "winmm.dll" (ByVal hmmio As IntPtr, ByVal lOffset As Integer, ByVal iOrigin As Integer) As Integer
#End Region

#Region "WaveOut API"

    Private Declare Function waveOutGetNumDevs Lib "winmm.dll" Alias "waveOutGetNumDevs" () As Integer
    Private Declare Function waveOutGetDevCaps Lib "winmm.dll" Alias "waveOutGetDevCapsA" (ByVal uDeviceID As Integer, ByRef pwoc As WAVEOUTCAPS, ByVal cbwoc As Integer) As Integer
    Private Declare Function waveOutGetVolume Lib "winmm.dll" Alias "waveOutGetVolume" (ByVal uDeviceID As Integer, ByVal lpdwVolume As Integer) As Integer
    Private Declare Function waveOutSetVolume Lib "winmm.dll" Alias "waveOutSetVolume" (ByVal uDeviceID As Integer, ByVal lpdwVolume As Integer) As Integer
    Private Declare Function waveOutGetErrorText Lib "winmm.dll" Alias "waveOutGetErrorTextA" (ByVal mmrError As Long, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef pszText As String, ByVal cchText As Integer) As Integer
    Private Declare Function waveOutOpen Lib "winmm.dll" Alias "waveOutOpen" (ByVal hWaveOut As IntPtr, ByVal uDeviceID As Integer, ByVal pwfx As WAVEFORMATEX, ByVal dwCallback As waveOutProc, ByVal dwCallbackInstance As Integer, ByVal dwFlags As Integer) As Integer
    Private Declare Function waveOutClose Lib "winmm.dll" Alias "waveOutClose" (ByVal hWaveOut As IntPtr) As Integer
    Private Declare Function waveOutPrepareHeader Lib "winmm.dll" Alias "waveOutPrepareHeader" (ByVal hwo As Integer, ByVal pwh As WAVEHDR, ByVal cbwh As Integer) As Integer
    Private Declare Function waveOutUnprepareHeader Lib "winmm.dll" Alias "waveOutUnprepareHeader" (ByVal hwo As IntPtr, ByVal pwh As WAVEHDR, ByVal cbwh As Integer) As Integer
    Private Declare Function waveOutWrite Lib "winmm.dll" Alias "waveOutWrite" (ByVal hwo As IntPtr, ByVal pwh As WAVEHDR, ByVal cbwh As Integer) As Integer
    Private Declare Function waveOutPause Lib "winmm.dll" Alias "waveOutPause" (ByVal hwo As IntPtr) As Integer
    Private Declare Function waveOutRestart Lib "winmm.dll" Alias "waveOutRestart" (ByVal hwo As IntPtr) As Integer
    Private Declare Function waveOutReset Lib "winmm.dll" Alias "waveOutReset" (ByVal hwo As IntPtr) As Integer
    Private Declare Function waveOutBreakLoop Lib "winmm.dll" Alias "waveOutBreakLoop" (ByVal hwo As IntPtr) As Integer
    Private Declare Function waveOutGetPosition Lib "winmm.dll" Alias "waveOutGetPosition" (ByVal hwo As IntPtr, ByVal pmmt As MMTIME, ByVal cbmmt As Integer) As Integer
    Private Declare Function waveOutGetPitch Lib "winmm.dll" Alias "waveOutGetPitch" (ByVal hwo As IntPtr, ByVal ptrPitch As Integer) As Integer
    Private Declare Function waveOutSetPitch Lib "winmm.dll" Alias "waveOutSetPitch" (ByVal hwo As IntPtr, ByVal ptrPitch As Integer) As Integer
    Private Declare Function waveOutGetPlaybackRate Lib "winmm.dll" Alias "waveOutGetPlaybackRate" (ByVal hwo As IntPtr, ByVal ptrRate As Integer) As Integer
    Private Declare Function waveOutSetPlaybackRate Lib "winmm.dll" Alias "waveOutSetPlaybackRate" (ByVal hwo As IntPtr, ByVal ptrRate As Integer) As Integer

#End Region

#Region "WaveIn API"

    ''' <summary>
    ''' waveInOpen fills the handle through its ByRef first argument. The prepare, add and unprepare
    ''' calls take the header by reference, so the device sees the array element itself.
    ''' </summary>
    Private Declare Function waveInGetNumDevs Lib "winmm.dll" Alias "waveInGetNumDevs" () As Integer
    Private Declare Function waveInGetDevCaps Lib "winmm.dll" Alias "waveInGetDevCapsA" (ByVal uDeviceID As Integer, ByRef ptrwic As WAVEINCAPS, ByVal cbwic As Integer) As IntPtr
    Private Declare Function waveInGetErrorText Lib "winmm.dll" Alias "waveInGetErrorText" (ByVal mmrError As Integer, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef pszText As String, ByVal cchText As Integer) As Integer
    Private Declare Function waveInOpen Lib "winmm.dll" Alias "waveInOpen" (ByRef hWaveIn As IntPtr, ByVal uDeviceID As Integer, ByRef lpFormat As WAVEFORMATEX, ByVal dwCallback As waveInProc, ByVal dwInstance As Integer, ByVal dwFlags As Integer) As Integer
    Private Declare Function waveInClose Lib "winmm.dll" Alias "waveInClose" (ByVal hwi As IntPtr) As Long
    Private Declare Function waveInPrepareHeader Lib "winmm.dll" Alias "waveInPrepareHeader" (ByVal hwi As IntPtr, ByRef pwh As WAVEHDR, ByVal cbwh As Integer) As Integer
    Private Declare Function waveInUnprepareHeader Lib "winmm.dll" Alias "waveInUnprepareHeader" (ByVal hwi As IntPtr, ByRef pwh As WAVEHDR, ByVal cbwh As Integer) As Integer
    Private Declare Function waveInAddBuffer Lib "winmm.dll" Alias "waveInAddBuffer" (ByVal hwi As IntPtr, ByRef pwh As WAVEHDR, ByVal cbwh As Integer) As Integer
    Private Declare Function waveInStart Lib "winmm.dll" Alias "waveInStart" (ByVal hwi As IntPtr) As Integer
    Private Declare Function waveInStop Lib "winmm.dll" Alias "waveInStop" (ByVal hwi As IntPtr) As Integer
    Private Declare Function waveInReset Lib "winmm.dll" Alias "waveInReset" (ByVal hwi As IntPtr) As Integer
    Private Declare Function waveInGetPosition Lib "winmm.dll" Alias "waveInGetPosition" (ByVal hwi As IntPtr, ByRef pmmt As MMTIME, ByVal cbmmt As Integer) As Integer
    Private Declare Function waveInGetID Lib "winmm.dll" Alias "waveInGetID" (ByVal hwi As IntPtr, ByVal puDeviceID As Integer) As Integer

#End Region

#Region "Win32 Declarations Constants"

#Region "WAVE"

    ''' <summary>
    ''' Record returns MMSYSERR_ERROR (1) when a recording is already running and
    ''' MMSYSERR_INVALPARAM (11) when the start fails; both come from this list.
    ''' </summary>
    Private Const MMSYSERR_BASE As Integer = 0
    Private Const MMSYSERR_NOERROR As Integer = 0
    Private Const MMSYSERR_ERROR As Integer = 1
    Private Const MMSYSERR_BADDEVICEID As Integer = 2
    Private Const MMSYSERR_NOTENABLED As Integer = 3
    Private Const MMSYSERR_ALLOCATED As Integer = 4
    Private Const MMSYSERR_INVALHANDLE As Integer = 5
    Private Const MMSYSERR_NODRIVER As Integer = 6
    Private Const MMSYSERR_NOMEM As Integer = 7
    Private Const MMSYSERR_NOTSUPPORTED As Integer = 8
    Private Const MMSYSERR_BADERRNUM As Integer = 9
    Private Const MMSYSERR_INVALFLAG As Integer = 10
    Private Const MMSYSERR_INVALPARAM As Integer = 11
    Private Const MMSYSERR_HANDLEBUSY As Integer = 12
    Private Const MMSYSERR_INVALIDALIAS As Integer = 13
    Private Const MMSYSERR_BADDB As Integer = 14
    Private Const MMSYSERR_KEYNOTFOUND As Integer = 15
    Private Const MMSYSERR_READERROR As Integer = 16
    Private Const MMSYSERR_WRITEERROR As Integer = 17
    Private Const MMSYSERR_DELETEERROR As Integer = 18
    Private Const MMSYSERR_VALNOTFOUND As Integer = 19
    Private Const MMSYSERR_NODRIVERCB As Integer = 20
    Private Const MMSYSERR_LASTERROR As Integer = 20

    Private Const MAXPNAMELEN As Integer = 32

    Private Const WAVERR_BASE As Integer = 32
    Private Const WAVERR_BADFORMAT As Integer = 32
    Private Const WAVERR_STILLPLAYING As Integer = 33
    Private Const WAVERR_UNPREPARED As Integer = 34
    Private Const WAVERR_SYNC As Integer = 35
    Private Const WAVERR_LASTERROR As Integer = 35

    ''' <summary>
    ''' CALLBACK_FUNCTION is the mode OpenWaveRecordingDevice uses, so the driver calls the
    ''' waveInProc delegate directly for each device message.
    ''' </summary>
    Private Const CALLBACK_TYPEMASK As Integer = &H70000
    Private Const CALLBACK_NULL As Integer = &H0
    Private Const CALLBACK_WINDOW As Integer = &H10000
    Private Const CALLBACK_TASK As Integer = &H20000
    Private Const CALLBACK_FUNCTION As Integer = &H30000
    Private Const CALLBACK_THREAD As Integer = (CALLBACK_TASK)
    Private Const CALLBACK_EVENT As Integer = &H50000

    ''' <summary>
    ''' WIM_DATA is the only message CallBackRecording acts on; it arrives once for each buffer the
    ''' device hands back.
    ''' </summary>
    Private Const MM_WOM_OPEN As Integer = &H3BB
    Private Const MM_WOM_CLOSE As Integer = &H3BC
    Private Const MM_WOM_DONE As Integer = &H3BD
    Private Const MM_WIM_OPEN As Integer = &H3BE
    Private Const MM_WIM_CLOSE As Integer = &H3BF
    Private Const MM_WIM_DATA As Integer = &H3C0

    Private Const WOM_OPEN As Integer = MM_WOM_OPEN
    Private Const WOM_CLOSE As Integer = MM_WOM_CLOSE
    Private Const WOM_DONE As Integer = MM_WOM_DONE
    Private Const WIM_OPEN As Integer = MM_WIM_OPEN
    Private Const WIM_CLOSE As Integer = MM_WIM_CLOSE
    Private Const WIM_DATA As Integer = MM_WIM_DATA

    Private Const TIME_MS As Integer = &H1
    Private Const TIME_SAMPLES As Integer = &H2
    Private Const TIME_BYTES As Integer = &H4
    Private Const TIME_SMPTE As Integer = &H8
    Private Const TIME_MIDI As Integer = &H10
    Private Const TIME_TICKS As Integer = &H20

    Private Const WAVECAPS_PITCH As Integer = &H1
    Private Const WAVECAPS_PLAYBACKRATE As Integer = &H2
    Private Const WAVECAPS_VOLUME As Integer = &H4
    Private Const WAVECAPS_LRVOLUME As Integer = &H8
    Private Const WAVECAPS_SYNC As Integer = &H10
    Private Const WAVECAPS_SAMPLEACCURATE As Integer = &H20
    Private Const WAVECAPS_DIRECTSOUND As Integer = &H40

    ''' <summary>
    ''' WAVE_MAPPER (-1) lets the system choose an input device that can record the requested
    ''' format, so Record never opens a device chosen by index.
    ''' </summary>
    Private Const WAVE_MAPPER As Integer = (-1)
    Private Const WAVE_FORMAT_QUERY As Integer = &H1
    Private Const WAVE_ALLOWSYNC As Integer = &H2
    Private Const WAVE_MAPPED As Integer = &H4
    Private Const WAVE_FORMAT_DIRECT As Integer = &H8
    Private Const WAVE_FORMAT_DIRECT_QUERY As Integer = (WAVE_FORMAT_QUERY Or WAVE_FORMAT_DIRECT)

    ''' <summary>
    ''' StopRecording clears dwFlags on every header to 0, which wipes these bits before the device
    ''' is reset.
    ''' </summary>
    Private Const WHDR_DONE As Integer = &H1
    Private Const WHDR_PREPARED As Integer = &H2
    Private Const WHDR_BEGINLOOP As Integer = &H4
    Private Const WHDR_ENDLOOP As Integer = &H8
    Private Const WHDR_INQUEUE As Integer = &H10

    Private Const WAVE_INVALIDFORMAT As Integer = &H0             '/* invalid format */
    Private Const WAVE_FORMAT_1M08 As Integer = &H1            '/* 11.025 kHz, Mono,   8-bit  */
    Private Const WAVE_FORMAT_1S08 As Integer = &H2            '/* 11.025 kHz, Stereo, 8-bit  */
    Private Const WAVE_FORMAT_1M16 As Integer = &H4            '/* 11.025 kHz, Mono,   16-bit */
    Private Const WAVE_FORMAT_1S16 As Integer = &H8            '/* 11.025 kHz, Stereo, 16-bit */
    Private Const WAVE_FORMAT_2M08 As Integer = &H10           '/* 22.05  kHz, Mono,   8-bit  */
    Private Const WAVE_FORMAT_2S08 As Integer = &H20           '/* 22.05  kHz, Stereo, 8-bit  */
    Private Const WAVE_FORMAT_2M16 As Integer = &H40           '/* 22.05  kHz, Mono,   16-bit */
    Private Const WAVE_FORMAT_2S16 As Integer = &H80           '/* 22.05  kHz, Stereo, 16-bit */
    Private Const WAVE_FORMAT_4M08 As Integer = &H100          '/* 44.1   kHz, Mono,   8-bit  */
    Private Const WAVE_FORMAT_4S08 As Integer = &H200          '/* 44.1   kHz, Stereo, 8-bit  */
    Private Const WAVE_FORMAT_4M16 As Integer = &H400          '/* 44.1   kHz, Mono,   16-bit */
    Private Const WAVE_FORMAT_4S16 As Integer = &H800          '/* 44.1   kHz, Stereo, 16-bit */

#End Region

#Region "MMIO"

    Private Const MMIOERR_BASE As Integer = 256
    Private Const MMIOERR_FILENOTFOUND As Integer = (MMIOERR_BASE + 1)
    Private Const MMIOERR_OUTOFMEMORY As Integer = (MMIOERR_BASE + 2)
    Private Const MMIOERR_CANNOTOPEN As Integer = (MMIOERR_BASE + 3)
    Private Const MMIOERR_CANNOTCLOSE As Integer = (MMIOERR_BASE + 4)
    Private Const MMIOERR_CANNOTREAD As Integer = (MMIOERR_BASE + 5)
    Private Const MMIOERR_CANNOTWRITE As Integer = (MMIOERR_BASE + 6)
    Private Const MMIOERR_CANNOTSEEK As Integer = (MMIOERR_BASE + 7)
    Private Const MMIOERR_CANNOTEXPAND As Integer = (MMIOERR_BASE + 8)
    Private Const MMIOERR_CHUNKNOTFOUND As Integer = (MMIOERR_BASE + 9)
    Private Const MMIOERR_UNBUFFERED As Integer = (MMIOERR_BASE + 10)
    Private Const MMIOERR_PATHNOTFOUND As Integer = (MMIOERR_BASE + 11)
    Private Const MMIOERR_ACCESSDENIED As Integer = (MMIOERR_BASE + 12)
    Private Const MMIOERR_SHARINGVIOLATION As Integer = (MMIOERR_BASE + 13)
    Private Const MMIOERR_NETWORKERROR As Integer = (MMIOERR_BASE + 14)
    Private Const MMIOERR_TOOMANYOPENFILES As Integer = (MMIOERR_BASE + 15)
    Private Const MMIOERR_INVALIDFILE As Integer = (MMIOERR_BASE + 16)
    Private Const MMIO_RWMODE As Integer = &H3
    Private Const MMIO_SHAREMODE As Integer = &H70
    ''' <summary>
    ''' OpenFile combines MMIO_CREATE with MMIO_WRITE, which creates the file or truncates an
    ''' existing one and opens it for writing only.
    ''' </summary>
    Private Const MMIO_CREATE As Integer = &H1000
    Private Const MMIO_PARSE As Integer = &H100
    Private Const MMIO_DELETE As Integer = &H200
    Private Const MMIO_EXIST As Integer = &H4000
    Private Const MMIO_ALLOCBUF As Integer = &H10000
    Private Const MMIO_GETTEMP As Integer = &H20000

    Private Const MMIO_DIRTY As Integer = &H10000000
    Private Const MMIO_READ As Integer = &H0           '/* open file for reading only */
    Private Const MMIO_WRITE As Integer = &H1          '/* open file for writing only */
    Private Const MMIO_READWRITE As Integer = &H2      '/* open file for reading and writing */
    Private Const MMIO_COMPAT As Integer = &H0         '/* compatibility mode */
    Private Const MMIO_EXCLUSIVE As Integer = &H10     '/* exclusive-access mode */
    Private Const MMIO_DENYWRITE As Integer = &H20     '/* deny writing to other processes */
    Private Const MMIO_DENYREAD As Integer = &H30      '/* deny reading to other processes */
    Private Const MMIO_DENYNONE As Integer = &H40      '/* deny nothing to other processes */
    Private Const MMIO_FHOPEN As Integer = &H10
    Private Const MMIO_EMPTYBUF As Integer = &H10      '/* write the buffer and empty it */
    Private Const MMIO_TOUPPER As Integer = &H10       '/* convert string to uppercase */
    Private Const MMIO_INSTALLPROC As Integer = &H10000        '/* install file I/O procedure */
    Private Const MMIO_GLOBALPROC As Integer = &H10000000      '/* set permanent state for procedure */
    Private Const MMIO_REMOVEPROC As Integer = &H20000 '/* remove file I/O procedure */
    Private Const MMIO_UNICODEPROC As Integer = &H1000000      '/* use unicode for file I/O */
    Private Const MMIO_FINDPROC As Integer = &H40000   '/* find a file I/O procedure */
    Private Const MMIO_FINDCHUNK As Integer = &H10     '/* find a chunk in the file */
    Private Const MMIO_FINDRIFF As Integer = &H20      '/* find a list or form in the file */
    Private Const MMIO_FINDLIST As Integer = &H40      '/* find a list or form in the file */
    ''' <summary>
    ''' With mmioCreateChunk these flags make a RIFF or LIST chunk whose form type comes from
    ''' fccType instead of a plain chunk.
    ''' </summary>
    Private Const MMIO_CREATERIFF As Integer = &H20        '/* create a new list or form */
    Private Const MMIO_CREATELIST As Integer = &H40        '/* create a new list or form */
    Private Const SEEK_SET As Integer = 0           '/* seek relative to the beginning of the stream */
    Private Const SEEK_CUR As Integer = 1           '/* seek from the current stream position */
    Private Const SEEK_END As Integer = 2           '/* seek relative to the end of the stream */
    Private Const MMIO_DEFAULTBUFFER As Integer = 8192 '/* the default buffer size */

#End Region

#End Region

#End Region

    ' WAVE FILE FORMAT
    Private Const WAVE_FORMAT_PCM As Integer = &H1      '/* PCM format */

#End Region

#Region "Win32 Declarations Structures"
    Private Structure WAVEFORMAT
        Public wFormatTag As Int16
        Public nChannels As Int16
        Public nSamplesPerSec As Integer
        Public nAvgBytesPerSec As Integer
        Public nBlockAlign As Int16
        Public wBitsPerSample As Int16
    End Structure

    Private Structure pcmwaveformat
        Dim wf As WAVEFORMAT
        Dim wBitsPerSample As Int16
    End Structure

    ''' <summary>
    ''' Record fills every field except cbSize, which stays 0, so no extra format bytes follow in
    ''' the fmt chunk. OpenFile writes this same value as the chunk body.
    ''' </summary>
    Private Structure WAVEFORMATEX
        Public wFormatTag As Int16
        Public nChannels As Int16
        Public nSamplesPerSec As Integer
        Public nAvgBytesPerSec As Integer
        Public nBlockAlign As Int16
        Public wBitsPerSample As Int16
        Public cbSize As Int16
    End Structure

    ''' <summary>
    ''' The pointer is an Int64, which holds an address of a 64-bit process; the length fields are
    ''' Int32.
    ''' </summary>
    Private Structure WAVEHDR
        Public lpData As Int64
        Public dwBufferLength As Int32
        Public dwBytesRecorded As Int32
        Public dwUser As Int32
        Public dwFlags As Int32
        Public dwLoops As Int32
        Public lpNext As Int32
        Public reserved As Int32
    End Structure

    Private Structure MMTIME
        Public wType As Long
        Public u As Long
        Public x As Long
    End Structure

#Region "WAVEOUTCAPS"
    Private Structure WAVEOUTCAPS
        Public wMid As Int16
        Public wPid As Int16
        Public vDriverVersion As Int32
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAXPNAMELEN)> Public szPname As String
        Public wformats As Int32
        Public wChannels As Int16
        Public wReserved1 As Int16
        Public dwSupport As Int32
    End Structure

#End Region

#Region "WAVEINCAPS"
    Private Structure WAVEINCAPS
        Public wMid As Int16
        Public wPid As Int16
        Public vDriverVersion As Int32
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAXPNAMELEN)> Public szPname As String
        Public dwFormats As Int32
        Public wChannels As Int16
        Public wReserved1 As Int16
    End Structure
#End Region

#Region "MMIO Structures"
    ''' <summary>
    ''' mmioCreateChunk fills in the data offset, and mmioAscend later uses that offset to patch
    ''' cksize. Because of this, each chunk's record is kept as a field from its creation until its
    ''' ascend.
    ''' </summary>
    Private Structure MMCKINFO
        Public ckid As Int32
        Public cksize As Int32
        Public fccType As Int32
        Public dwDataOffset As Int32
        Public dwFlags As Int32
    End Structure

    ''' <summary>
    ''' Passed by reference to mmioOpen. It is never filled by this class, so the call runs with
    ''' default buffering and I/O settings.
    ''' </summary>
    Private Structure MMIOINFO
        Public dwFlags As Int32
        Public fccIOProc As Int32
        Public pIOProc As IntPtr
        Public wErrorRet As Int32
        Public hTask As IntPtr
        Public pchBuffer As IntPtr
        Public pchNext As IntPtr
        Public pchEndRead As IntPtr
        Public pchEndWrite As IntPtr
        Public lBufOffset As Int32
        Public lDiskOffset As Int32
        Public adwInfo0 As Int32
        Public adwInfo1 As Int32
        Public adwInfo2 As Int32
        Public adwInfo3 As Int32
        Public dwReserved1 As Int32
        Public dwReserved2 As Int32
        Public hMMIO As IntPtr
    End Structure
#End Region

#Region "Wave Marker Structures"
    ''' <summary>
    ''' Six Int32 fields give the 24-byte cue-point record that CloseFile writes for each marker in
    ''' the cue chunk.
    ''' </summary>
    Private Structure Cue
        Dim ID As Int32
        Dim Position As Int32
        Dim ChunckID As Int32
        Dim ChunckStart As Int32
        Dim BlockStart As Int32
        Dim SampleOffset As Int32
    End Structure

    ''' <summary>
    ''' CloseFile builds the labl subchunk from CueID and Label. It computes the size itself and
    ''' does not use ChunckSize.
    ''' </summary>
    Private Structure CueLabel
        Dim ChunkID As Int32
        Dim ChunckSize As Int32
        Dim CueID As Int32
        Dim Label As String
    End Structure

    ''' <summary>
    ''' One of these is stored per marker in m_colMarkers, so a cue point and its label stay
    ''' together until CloseFile.
    ''' </summary>
    Private Structure CueInfo
        Dim CueData As Cue
        Dim CueLabeled As CueLabel
    End Structure

    Private Structure CueLabelID
        Private CueID As Int32
    End Structure

#End Region

#End Region

#Region "Member Declarations"

#Region "Win32 Delegates"

    Private Delegate Sub waveOutProc(ByVal hwo As IntPtr, ByVal uMsg As Int32, ByVal dwInstance As Int32, ByVal dwParam1 As Int32, ByVal dwParam2 As Int32)

    ''' <summary>
    ''' dwParam1 is declared ByRef WAVEHDR, so the header pointer sent with WIM_DATA arrives as that
    ''' header. The callback can then pass it straight back to waveInAddBuffer.
    ''' </summary>
    Private Delegate Sub waveInProc(ByVal hwi As Int32, ByVal uMsg As Int32, ByVal dwInstance As Int32, ByRef dwParam1 As WAVEHDR, ByVal dwparam2 As Int32)

#End Region

#End Region

#Region "Exposed Enums"

    ''' <summary>
    ''' Each value is a samples-per-second count, which Record stores directly in nSamplesPerSec.
    ''' </summary>
    Public Enum SampleRate
        SampleRate8000Bps = 8000
        SampleRate11025Bps = 11025
        SampleRate22050Bps = 22050
        SampleRate44100Bps = 44100
    End Enum

    ''' <summary>
    ''' The values are channel counts, which Record stores in nChannels.
    ''' </summary>
    Public Enum RecordingType
        Mono = 1
        Stereo = 2
    End Enum

    ''' <summary>
    ''' The values are bits per sample. CallBackRecording selects on them to decide whether
    ''' listeners get bytes or Int16 samples.
    ''' </summary>
    Public Enum BitResolutionType
        EightBit = 8
        SixteenBit = 16
    End Enum

    ''' <summary>
    ''' No value is 0, which Record returns once recording has started, or -1, which serves as
    ''' "no error" in m_nInternalError. Record returns these values as its error code.
    ''' </summary>
    Public Enum InternalError
        ''' <summary>
        ''' Apart from errCouldNotOpenFile (12), the values count up from 1 to 11. So
        ''' errWaveChunckFailed equals MMSYSERR_ERROR and errCouldNotStartRecording equals
        ''' MMSYSERR_INVALPARAM, the two codes Record returns directly.
        ''' </summary>
        errCouldNotOpenFile = 12
        errWaveChunckFailed = 1
        errCouldNotCreateFormat
        errFailedToAddFormatInformation
        errFailedToAscendOutOfFormatChunck
        errCouldNotCreatDataChunck
        errFailedToAscendOutOfDataChunck
        errFailedToAscendOutOfRiffChunck


        errWaveDeviceCouldNotOpen
        errWaveDeviceCouldPrepareHeaders
        errWaveDeviceCouldAddBufferIntoCue

        errCouldNotStartRecording
    End Enum

#End Region

#Region "Expose Events"

    ''' <summary>
    ''' Raised from inside the driver callback once per filled buffer. The same array instance is
    ''' passed every time and is overwritten by the next buffer, so a handler that keeps the data
    ''' must copy it.
    ''' </summary>
    Public Event AddWaveBuffer16(ByVal Data() As Int16)
    Public Event AddWaveBuffer8(ByVal Data() As Byte)

#End Region

#Region "Member Declarations"

    ''' <summary>
    ''' Set by OpenFile. CallBackRecording appends audio to the open data chunk through it, and
    ''' CloseFile seals and closes it.
    ''' </summary>
    Private m_pMMIOHandle As IntPtr
    ''' <summary>
    ''' Filled by Record. The same value goes to waveInOpen, is written as the fmt chunk, and picks
    ''' the branch in CallBackRecording.
    ''' </summary>
    Private m_waveFrmt As WAVEFORMATEX
    ''' <summary>
    ''' Size in bytes of every capture buffer. It is also the byte count written to the file and
    ''' added to m_nSampleOffsetRecord for each WIM_DATA.
    ''' </summary>
    Private m_nBufferRecordingSize As Int32
    ''' <summary>
    ''' The upper bound is BUFFERS, so the array holds 20 headers, indexes 0 to 19.
    ''' </summary>
    Private m_waveHeaders(BUFFERS) As WAVEHDR
    ' Pinned while the device holds the headers' addresses, from their preparing to their release.
    Private m_hHeaders As GCHandle

    Private m_mmInfoRecord As MMIOINFO

    ''' <summary>
    ''' Receives the device handle from waveInOpen. Every later waveIn call and the close use it.
    ''' </summary>
    Private m_pWaveIn As IntPtr
    ''' <summary>
    ''' The RIFF, fmt and data records are filled by OpenFile; the data and RIFF records are
    ''' ascended later in CloseFile. The cue and label records are used only in CloseFile.
    ''' </summary>
    Private m_mmckinfoRiffRecord As MMCKINFO
    Private m_mmckinfoFormatRecord As MMCKINFO
    Private m_mmckinfoDataRecord As MMCKINFO
    Private m_mmckinfoCueRecord As MMCKINFO
    Private m_mmckinfoLabelRecord As MMCKINFO

    ''' <summary>
    ''' -1 means no error. Record sets it to -1, the open routines store an InternalError value on
    ''' failure, and Record returns that value.
    ''' </summary>
    Private m_nInternalError As Int32

    ''' <summary>
    ''' Counts bytes of audio delivered so far, not samples: each WIM_DATA adds one buffer's size.
    ''' AddMarker divides it by nBlockAlign to get a frame position.
    ''' </summary>
    Private m_nSampleOffsetRecord As Int32
    ''' <summary>
    ''' Replaced with an empty collection by each Record, so markers from an earlier recording never
    ''' reach a later file.
    ''' </summary>
    Private m_colMarkers As Collection
    ''' <summary>
    ''' True from a successful start until StopRecording. Record, StopRecording and the callback all
    ''' test it first.
    ''' </summary>
    Private m_fRecording As Boolean

    ''' <summary>
    ''' This is the highest buffer index, not the count: every loop runs 0 To BUFFERS, so 20 headers
    ''' are used, and m_waveHeaders is declared with this upper bound.
    ''' </summary>
    Public Const BUFFERS As Integer = 19

    ''' <summary>
    ''' The field holds a reference to the delegate while the driver keeps its function pointer, so
    ''' the delegate is not collected during capture.
    ''' </summary>
    Private pCallback As waveInProc = AddressOf CallBackRecording


#End Region

#Region "Wave Info Devices"
    ''' <summary>
    ''' Returns Nothing when no output device exists. Otherwise it returns one name per device ID,
    ''' so index i of the array names device i.
    ''' </summary>
    Public Function PlayBackDevices() As String()
        Dim nNumOfDevs As Integer = waveOutGetNumDevs()
        If nNumOfDevs = 0 Then
            Return Nothing
        End If
        Dim tmpColl As New Collection
        Dim I As Integer
        ' Device IDs run from 0 to the count minus 1.
        For I = 0 To nNumOfDevs - 1
            Dim pwoc As WAVEOUTCAPS
            waveOutGetDevCaps(I, pwoc, Marshal.SizeOf(pwoc))
            Dim sDeviceName As String = pwoc.szPname
            tmpColl.Add(sDeviceName)
        Next
        Dim tmpSNames() As String
        ReDim tmpSNames(tmpColl.Count - 1)
        For I = 1 To tmpColl.Count
            tmpSNames(I - 1) = tmpColl.Item(I)
        Next
        Return tmpSNames
    End Function

    ''' <summary>
    ''' Same as PlayBackDevices but for input devices. Record does not take an index from this list;
    ''' it always opens WAVE_MAPPER.
    ''' </summary>
    Public Function RecordingDevices() As String()
        Dim nNumOfDevs As Integer = waveInGetNumDevs()
        If nNumOfDevs = 0 Then
            Return Nothing
        End If
        Dim tmpColl As New Collection
        Dim I As Integer
        For I = 0 To nNumOfDevs - 1
            Dim pwic As WAVEINCAPS
            waveInGetDevCaps(I, pwic, Marshal.SizeOf(pwic))
            Dim sDeviceName As String = pwic.szPname
            tmpColl.Add(sDeviceName)
        Next
        Dim tmpSNames() As String
        ReDim tmpSNames(tmpColl.Count - 1)
        For I = 1 To tmpColl.Count
            tmpSNames(I - 1) = tmpColl.Item(I)
        Next
        Return tmpSNames
    End Function

#End Region

#Region "Recording"

    ''' <summary>
    ''' Returns 0 once capture has started, because no Return runs on that path. Otherwise it
    ''' returns an InternalError value or one of two MMSYSERR codes. The order is format, device,
    ''' file, start.
    ''' </summary>
    Public Function Record(ByVal sFile As String, ByVal smplRt As SampleRate, ByVal RecType As RecordingType, ByVal BitRes As BitResolutionType) As Int32
        ' A call while recording changes nothing and returns 1.
        If m_fRecording Then Return MMSYSERR_ERROR
        m_nSampleOffsetRecord = 0
        m_nInternalError = -1
        m_colMarkers = New Collection
        m_waveFrmt.wBitsPerSample = BitRes
        m_waveFrmt.wFormatTag = WAVE_FORMAT_PCM
        m_waveFrmt.nChannels = RecType
        m_waveFrmt.nSamplesPerSec = smplRt
        ' Bytes per sample frame, computed with floating division and stored as Int16. Stereo at
        ' 16 bits gives 2 * 16 / 8 = 4, and mono at 8 bits gives 1.
        m_waveFrmt.nBlockAlign = ((m_waveFrmt.nChannels * m_waveFrmt.wBitsPerSample) / 8)
        ' For example, 44100 frames per second times 4 bytes gives 176400 bytes per second.
        m_waveFrmt.nAvgBytesPerSec = m_waveFrmt.nSamplesPerSec * m_waveFrmt.nBlockAlign
        ' Each buffer holds 1/20 s in whole sample frames: 44100 \ 20 = 2205 frames of 4 bytes is
        ' 8820 bytes, so 20 buffers queue one second of audio.
        m_nBufferRecordingSize = (m_waveFrmt.nSamplesPerSec \ 20) * m_waveFrmt.nBlockAlign

        ' The device is opened and its buffers queued before the file exists. When this step
        ' fails, Record returns the code it stored.
        OpenWaveRecordingDevice()
        If m_nInternalError <> -1 Then Return m_nInternalError
        OpenFile(sFile)
        If m_nInternalError <> -1 Then
            ' The device opened above is given back with its buffers.
            waveInReset(m_pWaveIn)
            ' The reset comes first because a header cannot be unprepared while it is still
            ' queued. The pin is released only after every header has been unprepared and its
            ' memory freed.
            For I As Integer = 0 To BUFFERS
                waveInUnprepareHeader(m_pWaveIn, m_waveHeaders(I), Len(m_waveHeaders(I)))
                Marshal.FreeHGlobal(New IntPtr(m_waveHeaders(I).lpData))
            Next
            m_hHeaders.Free()
            waveInClose(m_pWaveIn)
            Return m_nInternalError
        End If
        ' Capture begins here; the device starts filling the 20 buffers already queued.
        Dim nResult As Integer = waveInStart(m_pWaveIn)
        ' Any start failure is reported as MMSYSERR_INVALPARAM, not the code waveInStart returned.
        ' StopRecording gives back the device and its buffers and closes the file.
        If nResult <> MMSYSERR_NOERROR Then
            ' StopRecording exits early while the flag is false, so the flag is set first to make
            ' it clean up.
            m_fRecording = True
            StopRecording()
            Return MMSYSERR_INVALPARAM
        End If
        ' m_fRecording goes true only after the start succeeds; from here on the callback writes
        ' and requeues buffers.
        m_fRecording = True
    End Function

    ''' <summary>
    ''' Order matters: the flag is cleared, the device is reset and stopped, each header is
    ''' unprepared and its memory freed, the pin is released, the device is closed, and then the
    ''' file is sealed.
    ''' </summary>
    Public Sub StopRecording()
        ' When no recording is running, or after a second call, this does nothing.
        If Not m_fRecording Then Exit Sub
        ' The flag is cleared before the reset. The buffers the reset returns then reach
        ' CallBackRecording with the flag false and are neither written nor queued again.
        m_fRecording = False

        Dim I As Int32
        For I = 0 To BUFFERS
            m_waveHeaders(I).dwFlags = 0
        Next I
        Dim nResult As Integer
        ' waveInReset marks all pending buffers done and hands them back; waveInStop then halts
        ' input.
        nResult = waveInReset(m_pWaveIn)
        nResult = waveInStop(m_pWaveIn)
        If nResult <> MMSYSERR_NOERROR Then
        End If

        For I = 0 To BUFFERS
            ' lpData was stored as Int64 when allocated, so it is wrapped back into an IntPtr to
            ' free it.
            Dim tmpPtr As New IntPtr(m_waveHeaders(I).lpData)
            waveInUnprepareHeader(m_pWaveIn, m_waveHeaders(I), Len(m_waveHeaders(I)))
            Marshal.FreeHGlobal(tmpPtr)
        Next
        ' The header array may move again only now, after the device has given back every header.
        m_hHeaders.Free()
        ' The device is closed before CloseFile, so no late buffer can be written into the file
        ' while its chunks are finalized.
        waveInClose(m_pWaveIn)
        CloseFile()
    End Sub

#Region "Marker Recording Handling"
    ''' <summary>
    ''' Must follow Record, which creates m_colMarkers. Markers are written only when StopRecording
    ''' closes the file, so they must be added while recording runs.
    ''' </summary>
    Public Sub AddMarker(ByVal sCue As String)
        Dim tmpMarker As CueInfo
        ' Cue IDs are 1-based and follow the order in which markers are added. The label written
        ' in CloseFile uses the same number so the two can be matched.
        tmpMarker.CueData.ID = m_colMarkers.Count + 1
        ' Marker positions move in whole buffers, 1/20 s at a time. After three buffers at 44100
        ' Hz stereo 16-bit, the offset is 3 * 8820 = 26460 bytes, and 26460 / 4 gives frame 6615.
        tmpMarker.CueData.Position = (m_nSampleOffsetRecord / m_waveFrmt.nBlockAlign)
        ' The cue point refers to the single data chunk, so chunk start and block start are 0 and
        ' the sample offset equals the position.
        tmpMarker.CueData.ChunckID = mmioStringToFOURCC("data", 0)
        tmpMarker.CueData.ChunckStart = 0
        tmpMarker.CueData.BlockStart = 0
        tmpMarker.CueData.SampleOffset = tmpMarker.CueData.Position
        tmpMarker.CueLabeled.ChunkID = mmioStringToFOURCC("labl", 0)
        tmpMarker.CueLabeled.ChunckSize = Len(sCue)
        tmpMarker.CueLabeled.CueID = m_colMarkers.Count + 1
        tmpMarker.CueLabeled.Label = sCue
        m_colMarkers.Add(tmpMarker)
    End Sub
#End Region

    ''' <summary>
    ''' It opens the device in callback mode, allocates one unmanaged block per header, pins the
    ''' header array, prepares every header and queues every header. Any failure stores an
    ''' InternalError code and returns right away.
    ''' </summary>
    Private Sub OpenWaveRecordingDevice()
        Dim nResult As Int32
        ' A new delegate is created and stored in pCallback before being passed. The field keeps
        ' it reachable for as long as the driver may call it.
        pCallback = New waveInProc(AddressOf CallBackRecording)
        nResult = waveInOpen(m_pWaveIn, WAVE_MAPPER, m_waveFrmt, pCallback, 0, CALLBACK_FUNCTION)

        If nResult <> MMSYSERR_NOERROR Then
            m_nInternalError = InternalError.errWaveDeviceCouldNotOpen
            Exit Sub
        End If
        GC.KeepAlive(m_pWaveIn)
        Dim I As Integer
        For I = 0 To BUFFERS
            GC.KeepAlive(m_waveHeaders(I))
            ' Each header gets its own unmanaged block of m_nBufferRecordingSize bytes. Its
            ' address is kept as Int64 in lpData until StopRecording frees it.
            m_waveHeaders(I).dwBufferLength = m_nBufferRecordingSize
            m_waveHeaders(I).dwFlags = 0
            m_waveHeaders(I).dwLoops = 0
            m_waveHeaders(I).lpData = Marshal.AllocHGlobal(m_nBufferRecordingSize).ToInt64
        Next
        ' Every header is prepared before any is queued. A failure stops at the first bad header
        ' and leaves the others as they are. The device keeps each header's address, so the array
        ' may not move.
        m_hHeaders = GCHandle.Alloc(m_waveHeaders, GCHandleType.Pinned)
        For I = 0 To BUFFERS
            nResult = waveInPrepareHeader(m_pWaveIn, m_waveHeaders(I), Len(m_waveHeaders(I)))
            If nResult <> MMSYSERR_NOERROR Then
                m_nInternalError = InternalError.errWaveDeviceCouldPrepareHeaders
                Exit Sub
            End If
        Next
        ' All 20 buffers are queued before waveInStart, so about one second of audio can be
        ' captured before the callback must return any of them.
        For I = 0 To BUFFERS
            nResult = waveInAddBuffer(m_pWaveIn, m_waveHeaders(I), Len(m_waveHeaders(I)))
            If nResult <> MMSYSERR_NOERROR Then
                m_nInternalError = InternalError.errWaveDeviceCouldAddBufferIntoCue
                Exit Sub
            End If
        Next
        ' ReDim takes an upper bound, so each array holds exactly one buffer. For an 8820-byte
        ' buffer, WaveData16 has 4410 elements.
        ReDim WaveData8(m_nBufferRecordingSize - 1)
        ' Half as many Int16 elements as bytes, because each 16-bit sample takes two bytes.
        ReDim WaveData16(m_nBufferRecordingSize \ 2 - 1)
    End Sub

    ''' <summary>
    ''' Allocated once per device open and reused for every buffer. This is why event handlers
    ''' receive the same array each time.
    ''' </summary>
    Private WaveData8() As Byte
    Private WaveData16() As Int16


    ''' <summary>
    ''' Called by the driver for each device message; only WIM_DATA is handled. dwParam1 is the
    ''' header that was just filled, and it is written, published and queued again in that order.
    ''' </summary>
    Private Sub CallBackRecording(ByVal hwi As Int32, ByVal uMsg As Int32, ByVal dwInstance As Int32, ByRef dwParam1 As WAVEHDR, ByVal dwparam2 As Int32)
        ' After StopRecording clears the flag, the buffers handed back by the reset are ignored.
        If Not m_fRecording Then Exit Sub

        If uMsg = WIM_DATA Then
            Dim nResult As Integer
            Dim pPtr As New IntPtr(dwParam1.lpData)
            ' The full buffer length is appended to the open data chunk. No chunk ascend happens
            ' here, so the data chunk keeps growing until CloseFile.
            nResult = mmioWrite(m_pMMIOHandle, pPtr, m_nBufferRecordingSize)
            Try
                Select Case m_waveFrmt.wBitsPerSample
                    Case BitResolutionType.EightBit
                        Marshal.Copy(pPtr, WaveData8, 0, m_nBufferRecordingSize)
                        RaiseEvent AddWaveBuffer8(WaveData8)
                    Case BitResolutionType.SixteenBit
                        ' The count is in Int16 elements: an 8820-byte buffer copies 4410 samples.
                        Marshal.Copy(pPtr, WaveData16, 0, m_nBufferRecordingSize \ 2)
                        RaiseEvent AddWaveBuffer16(WaveData16)
                End Select
            Catch ex As Exception

            End Try
            ' The same header goes back into the queue, so the 20 buffers keep circulating for as
            ' long as recording runs.
            nResult = waveInAddBuffer(m_pWaveIn, dwParam1, Marshal.SizeOf(dwParam1))
            ' AddMarker reads this running total to position markers.
            m_nSampleOffsetRecord += m_nBufferRecordingSize
        End If
    End Sub

    ''' <summary>
    ''' It creates the file, opens a RIFF chunk of form WAVE, writes and closes an fmt chunk, then
    ''' opens a data chunk and leaves it open for the callback. Each failure closes the file and
    ''' stores an InternalError code.
    ''' </summary>
    Private Sub OpenFile(ByVal sFile As String)
        m_pMMIOHandle = mmioOpen(sFile, m_mmInfoRecord, MMIO_CREATE Or MMIO_WRITE)
        GC.KeepAlive(m_pMMIOHandle)
        If m_pMMIOHandle.Equals(IntPtr.Zero) Then
            m_nInternalError = InternalError.errCouldNotOpenFile
            Exit Sub
        End If

        ' With MMIO_CREATERIFF, fccType becomes the RIFF form type; the chunk's size is patched
        ' when CloseFile ascends out of it.
        m_mmckinfoRiffRecord.fccType = mmioStringToFOURCC("WAVE", 0)
        Dim nResult As Int32
        nResult = mmioCreateChunk(m_pMMIOHandle, m_mmckinfoRiffRecord, MMIO_CREATERIFF)
        If nResult <> MMSYSERR_NOERROR Then
            mmioClose(m_pMMIOHandle, 0)
            m_nInternalError = InternalError.errWaveChunckFailed
            Exit Sub
        End If

        ' mmioStringToFOURCC pads strings shorter than four characters with spaces, so "fmt"
        ' becomes a valid four-character code.
        m_mmckinfoFormatRecord.ckid = mmioStringToFOURCC("fmt", 0)
        m_mmckinfoFormatRecord.cksize = Len(m_waveFrmt)

        ' Nothing passes 0 as the flag, which makes a plain chunk inside the RIFF chunk.
        nResult = mmioCreateChunk(m_pMMIOHandle, m_mmckinfoFormatRecord, Nothing)
        If nResult <> MMSYSERR_NOERROR Then
            mmioClose(m_pMMIOHandle, 0)
            m_nInternalError = InternalError.errFailedToAddFormatInformation

            Exit Sub
        End If
        Dim pwfx As IntPtr
        ' The format is copied into an unmanaged block so mmioWrite gets a pointer. The block is
        ' freed right after the write.
        pwfx = Marshal.AllocHGlobal(Marshal.SizeOf(m_waveFrmt))
        Marshal.StructureToPtr(m_waveFrmt, pwfx, True)
        nResult = mmioWrite(m_pMMIOHandle, pwfx, Len(m_waveFrmt))
        Marshal.FreeHGlobal(pwfx)

        ' mmioWrite returns the number of bytes written; any count other than the full format size
        ' counts as a failure.
        If nResult <> Len(m_waveFrmt) Then
            mmioClose(m_pMMIOHandle, 0)
            m_nInternalError = InternalError.errCouldNotCreateFormat
            Exit Sub
        End If

        ' Ascending closes the fmt chunk, writing its final size and padding it to an even length,
        ' so the data chunk can follow.
        nResult = mmioAscend(m_pMMIOHandle, m_mmckinfoFormatRecord, Nothing)
        If nResult <> MMSYSERR_NOERROR Then
            mmioClose(m_pMMIOHandle, 0)
            m_nInternalError = InternalError.errFailedToAscendOutOfFormatChunck
            Exit Sub
        End If

        m_mmckinfoDataRecord.ckid = mmioStringToFOURCC("data", 0)

        ' The data chunk stays open. Its size is written only when CloseFile ascends out of it,
        ' after all audio has been appended.
        nResult = mmioCreateChunk(m_pMMIOHandle, m_mmckinfoDataRecord, Nothing)
        If nResult <> MMSYSERR_NOERROR Then
            mmioClose(m_pMMIOHandle, 0)
            m_nInternalError = InternalError.errCouldNotCreatDataChunck
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Called from StopRecording. It closes the data chunk, writes the cue and label chunks when
    ''' markers exist, and then closes the RIFF chunk and the file.
    ''' </summary>
    Private Sub CloseFile()
        Dim nResult As Int32

        ' Ascending patches the data chunk size from the bytes the callback wrote.
        nResult = mmioAscend(m_pMMIOHandle, m_mmckinfoDataRecord, Nothing)
        If nResult <> MMSYSERR_NOERROR Then
            mmioClose(m_pMMIOHandle, 0)
            m_nInternalError = InternalError.errFailedToAscendOutOfDataChunck
            Exit Sub
        End If

        ' The cue chunk and the label list are written only when at least one marker was added.
        If m_colMarkers.Count <> 0 Then
            m_mmckinfoCueRecord.ckid = mmioStringToFOURCC("cue", 0)
            nResult = mmioCreateChunk(m_pMMIOHandle, m_mmckinfoCueRecord, Nothing)
            If nResult <> MMSYSERR_NOERROR Then
            End If


            ' The cue chunk body starts with the cue-point count as a 4-byte integer, followed by
            ' one 24-byte record per marker in the order they were added.
            Dim pCueCount As IntPtr = Marshal.AllocHGlobal(4)
            Marshal.WriteInt32(pCueCount, m_colMarkers.Count)
            nResult = mmioWrite(m_pMMIOHandle, pCueCount, 4)
            Marshal.FreeHGlobal(pCueCount)
            Dim I As Integer
            For Each tmpCueInfo As CueInfo In m_colMarkers
                Dim cue As IntPtr
                cue = Marshal.AllocHGlobal(Len(tmpCueInfo.CueData))
                Marshal.StructureToPtr(tmpCueInfo.CueData, cue, True)
                nResult = mmioWrite(m_pMMIOHandle, cue, Len(tmpCueInfo.CueData))
                Marshal.FreeHGlobal(cue)
            Next

            nResult = mmioAscend(m_pMMIOHandle, m_mmckinfoCueRecord, Nothing)

            ' fccType adtl is the list type, and each marker then gets one labl subchunk inside
            ' this list.
            m_mmckinfoLabelRecord.ckid = mmioStringToFOURCC("list", 0)
            m_mmckinfoLabelRecord.fccType = mmioStringToFOURCC("adtl", 0)
            nResult = mmioCreateChunk(m_pMMIOHandle, m_mmckinfoLabelRecord, MMIO_CREATELIST)
            If nResult <> MMSYSERR_NOERROR Then
                mmioClose(m_pMMIOHandle, 0)
            End If

            For Each tmpCueInfo As CueInfo In m_colMarkers
                Dim TagLabel As IntPtr

                TagLabel = Marshal.AllocHGlobal(4)
                ' Len of an Int32 field is 4, so exactly the four-byte labl code is written.
                Marshal.WriteInt32(TagLabel, mmioStringToFOURCC("labl", 0))
                nResult = mmioWrite(m_pMMIOHandle, TagLabel, Len(m_mmckinfoLabelRecord.fccType))
                Marshal.FreeHGlobal(TagLabel)

                ' The size is the 4-byte cue ID plus the text plus one or two NULs, which keeps it
                ' even. "Intro" (5 characters) gives 5 + 1 + 4 = 10, and "Verse1" (6) gives 6 + 2
                ' + 4 = 12.
                I = Len(tmpCueInfo.CueLabeled.Label)
                If I Mod 2 Then
                    I = I + 1 + 4
                Else
                    I = I + 2 + 4
                End If

                TagLabel = Marshal.AllocHGlobal(4)
                Marshal.WriteInt32(TagLabel, I)
                ' Len of an Int32 is 4, so the size field takes four bytes.
                nResult = mmioWrite(m_pMMIOHandle, TagLabel, Len(I))
                Marshal.FreeHGlobal(TagLabel)

                TagLabel = Marshal.AllocHGlobal(4)
                Marshal.WriteInt32(TagLabel, tmpCueInfo.CueLabeled.CueID)
                ' The cue ID written here is the same number as the matching cue point, which ties
                ' the label to its position.
                nResult = mmioWrite(m_pMMIOHandle, TagLabel, Len(tmpCueInfo.CueLabeled.CueID))
                Marshal.FreeHGlobal(TagLabel)

                ' The NULs added here match the size above. The byte count assumes each character
                ' converts to one ANSI byte.
                If Len(tmpCueInfo.CueLabeled.Label) Mod 2 Then
                    tmpCueInfo.CueLabeled.Label = tmpCueInfo.CueLabeled.Label & Chr(0)
                    Dim TagName As IntPtr
                    TagName = Marshal.StringToHGlobalAnsi(tmpCueInfo.CueLabeled.Label)
                    nResult = mmioWrite(m_pMMIOHandle, TagName, Len(tmpCueInfo.CueLabeled.Label))
                    Marshal.FreeHGlobal(TagName)
                Else
                    tmpCueInfo.CueLabeled.Label = tmpCueInfo.CueLabeled.Label & Chr(0) & Chr(0)
                    Dim TagName As IntPtr
                    TagName = Marshal.StringToHGlobalAnsi(tmpCueInfo.CueLabeled.Label)
                    nResult = mmioWrite(m_pMMIOHandle, TagName, Len(tmpCueInfo.CueLabeled.Label))
                    Marshal.FreeHGlobal(TagName)
                End If
            Next
            ' Ascending writes the final size of the label list.
            nResult = mmioAscend(m_pMMIOHandle, m_mmckinfoLabelRecord, Nothing)
        End If

        ' Closing the RIFF chunk writes the total size of all chunks that came before.
        nResult = mmioAscend(m_pMMIOHandle, m_mmckinfoRiffRecord, Nothing)
        If nResult <> MMSYSERR_NOERROR Then
            mmioClose(m_pMMIOHandle, 0)
            m_nInternalError = InternalError.errFailedToAscendOutOfRiffChunck
            Exit Sub
        End If

        ' Closing the file writes out any data still buffered by mmio.
        mmioClose(m_pMMIOHandle, 0)
    End Sub

#End Region

End Class
