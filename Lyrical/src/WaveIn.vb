Imports System.Runtime.InteropServices

''' <summary>
''' Records PCM audio from the wave mapper into a RIFF WAVE file through winmm. It keeps 20 buffers
''' queued, raises each completed buffer to listeners, and on stop adds labelled cue points for any
''' markers.
''' </summary>
Public Class WaveIn

#Region " Public Enums "

    ''' <summary>
    ''' The value is the channel count and goes straight into nChannels.
    ''' </summary>
    Public Enum RecordingType
        Mono = 1
        Stereo = 2
    End Enum

    ''' <summary>
    ''' The value is samples per second and goes straight into nSamplesPerSec.
    ''' </summary>
    Public Enum SampleRate
        SampleRate8000Bps = 8000
        SampleRate11025Bps = 11025
        SampleRate22050Bps = 22050
        SampleRate44100Bps = 44100
    End Enum

    ''' <summary>
    ''' The value is bits per sample and goes straight into wBitsPerSample.
    ''' </summary>
    Public Enum BitResolutionType
        EightBit = 8
        SixteenBit = 16
    End Enum

    ''' <summary>
    ''' Values returned by Record on failure; -1 stands for no error, and none is 0, which Record
    ''' returns once recording has started.
    ''' </summary>
    Public Enum InternalError

        errCouldNotOpenFile = 12
        errWaveChunckFailed = 1
        errCouldNotCreateFormat = 2
        errFailedToAddFormatInformation = 3
        errFailedToAscendOutOfFormatChunck = 4
        errCouldNotCreatDataChunck = 5
        errFailedToAscendOutOfDataChunck = 6
        errFailedToAscendOutOfRiffChunck = 7
        errWaveDeviceCouldNotOpen = 8
        errWaveDeviceCouldPrepareHeaders = 9
        errWaveDeviceCouldAddBufferIntoCue = 10
        errCouldNotStartRecording = 11

    End Enum


#End Region

#Region " Nodule Variables "

    ''' <summary>
    ''' Upper bound, not a count: arrays and loops run 0 To BUFFERS, so there are 20 buffers.
    ''' </summary>
    Public Const BUFFERS = 19

    Private Const MMSYSERR_BASE = 0
    Private Const MMSYSERR_NOERROR = 0                      '/* no error */
    Private Const MMSYSERR_ERROR = (MMSYSERR_BASE + 1)         '/* unspecified error */
    Private Const MMSYSERR_BADDEVICEID = (MMSYSERR_BASE + 2)    '/* device ID out of range */
    Private Const MMSYSERR_NOTENABLED = (MMSYSERR_BASE + 3)    '/* driver failed enable */
    Private Const MMSYSERR_ALLOCATED = (MMSYSERR_BASE + 4)    '/* device already allocated */
    Private Const MMSYSERR_INVALHANDLE = (MMSYSERR_BASE + 5)    '/* device handle is invalid */
    Private Const MMSYSERR_NODRIVER = (MMSYSERR_BASE + 6)    '/* no device driver present */
    Private Const MMSYSERR_NOMEM = (MMSYSERR_BASE + 7)        '/* memory allocation error */
    Private Const MMSYSERR_NOTSUPPORTED = (MMSYSERR_BASE + 8)    '/* function isn't supported */
    Private Const MMSYSERR_BADERRNUM = (MMSYSERR_BASE + 9)    '/* error value out of range */
    Private Const MMSYSERR_INVALFLAG = (MMSYSERR_BASE + 10)   '/* invalid flag passed */
    Private Const MMSYSERR_INVALPARAM = (MMSYSERR_BASE + 11)   '/* invalid parameter passed */
    Private Const MMSYSERR_HANDLEBUSY = (MMSYSERR_BASE + 12)   '/* handle being used           /* simultaneously on another   /* thread (eg callback) */
    Private Const MMSYSERR_INVALIDALIAS = (MMSYSERR_BASE + 13)   '/* specified alias not found */
    Private Const MMSYSERR_BADDB = (MMSYSERR_BASE + 14)   '/* bad registry database */
    Private Const MMSYSERR_KEYNOTFOUND = (MMSYSERR_BASE + 15)   '/* registry key not found */
    Private Const MMSYSERR_READERROR = (MMSYSERR_BASE + 16)   '/* registry read error */
    Private Const MMSYSERR_WRITEERROR = (MMSYSERR_BASE + 17)   '/* registry write error */
    Private Const MMSYSERR_DELETEERROR = (MMSYSERR_BASE + 18)   '/* registry delete error */
    Private Const MMSYSERR_VALNOTFOUND = (MMSYSERR_BASE + 19)   '/* registry value not found */
    Private Const MMSYSERR_NODRIVERCB = (MMSYSERR_BASE + 20)   '/* driver does not call DriverCallback */
    Private Const MMSYSERR_LASTERROR = (MMSYSERR_BASE + 20)    '/* last error in range */

    Private Const MAXPNAMELEN = 32      '/* max product name length (including NULL) */ 

    Private Const WAVERR_BASE = 32
    Private Const WAVERR_BADFORMAT = (WAVERR_BASE + 0)        '/* unsupported wave format */
    Private Const WAVERR_STILLPLAYING = (WAVERR_BASE + 1)        '/* still something playing */
    Private Const WAVERR_UNPREPARED = (WAVERR_BASE + 2)        '/* header not prepared */
    Private Const WAVERR_SYNC = (WAVERR_BASE + 3)            '/* device is synchronous */
    Private Const WAVERR_LASTERROR = (WAVERR_BASE + 3)       '/* last error in range */

    Private Const CALLBACK_TYPEMASK = &H70000    '/* callback type mask */
    Private Const CALLBACK_NULL = &H0            '/* no callback */
    Private Const CALLBACK_WINDOW = &H10000      '/* dwCallback is a HWND */
    Private Const CALLBACK_TASK = &H20000      '/* dwCallback is a HTASK */
    Private Const CALLBACK_FUNCTION = &H30000    '/* dwCallback is a FARPROC */
    Private Const CALLBACK_THREAD = (CALLBACK_TASK)  '/* thread ID replaces 16 bit task */
    Private Const CALLBACK_EVENT = &H50000      '/* dwCallback is an EVENT Handle */

    Private Const MM_WOM_OPEN = 955
    Private Const MM_WOM_CLOSE = 956
    Private Const MM_WOM_DONE = 957

    Private Const MM_WIM_OPEN = 958
    Private Const MM_WIM_CLOSE = 959
    Private Const MM_WIM_DATA = 960

    Private Const WOM_OPEN = MM_WOM_OPEN
    Private Const WOM_CLOSE = MM_WOM_CLOSE
    Private Const WOM_DONE = MM_WOM_DONE

    Private Const WIM_OPEN = MM_WIM_OPEN
    Private Const WIM_CLOSE = MM_WIM_CLOSE
    Private Const WIM_DATA = MM_WIM_DATA

    Private Const TIME_MS = &H1       '/* time in milliseconds */
    Private Const TIME_SAMPLES = &H2       '/* number of wave samples */
    Private Const TIME_BYTES = &H4       '/* current byte offset */
    Private Const TIME_SMPTE = &H8       '/* SMPTE time */
    Private Const TIME_MIDI = &H10       '/* MIDI time */
    Private Const TIME_TICKS = &H20       '/* Ticks within MIDI stream */

    '    /* flags for wFormat field of WAVEOUTCAPS */
    Private Const WAVECAPS_PITCH = &H1       '/* supports pitch control */
    Private Const WAVECAPS_PLAYBACKRATE = &H2       '/* supports playback rate control */
    Private Const WAVECAPS_VOLUME = &H4       '/* supports volume control */
    Private Const WAVECAPS_LRVOLUME = &H8       '/* separate left-right volume control */
    Private Const WAVECAPS_SYNC = &H10
    Private Const WAVECAPS_SAMPLEACCURATE = &H20
    Private Const WAVECAPS_DIRECTSOUND = &H40


    '    /* flags for dwFlags parm of waveOutOpen() */
    Private Const WAVE_MAPPER = (-1)
    Private Const WAVE_FORMAT_QUERY = &H1
    Private Const WAVE_ALLOWSYNC = &H2
    Private Const WAVE_MAPPED = &H4
    Private Const WAVE_FORMAT_DIRECT = &H8
    Private Const WAVE_FORMAT_DIRECT_QUERY = (WAVE_FORMAT_QUERY Or WAVE_FORMAT_DIRECT)

    '    /* flags for wFlags parm of waveOutPrepareHeader() */
    Private Const WHDR_DONE = &H1       '/* done bit */
    Private Const WHDR_PREPARED = &H2       '/* set if this header has been prepared */
    Private Const WHDR_BEGINLOOP = &H4       '/* loop start block */
    Private Const WHDR_ENDLOOP = &H8        '/* loop end block */
    Private Const WHDR_INQUEUE = &H10       '/* reserved for driver ' /* */
    Private Const WAVE_INVALIDFORMAT = &H0       '/* invalid format */
    Private Const WAVE_FORMAT_1M08 = &H1       '/* 11.025 kHz, Mono,   8-bit
    Private Const WAVE_FORMAT_1S08 = &H2       '/* 11.025 kHz, Stereo, 8-bit
    Private Const WAVE_FORMAT_1M16 = &H4       '/* 11.025 kHz, Mono,   16-bit
    Private Const WAVE_FORMAT_1S16 = &H8       '/* 11.025 kHz, Stereo, 16-bit
    Private Const WAVE_FORMAT_2M08 = &H10      '/* 22.05  kHz, Mono,   8-bit
    Private Const WAVE_FORMAT_2S08 = &H20      '/* 22.05  kHz, Stereo, 8-bit
    Private Const WAVE_FORMAT_2M16 = &H40      '/* 22.05  kHz, Mono,   16-bit
    Private Const WAVE_FORMAT_2S16 = &H80      '/* 22.05  kHz, Stereo, 16-bit
    Private Const WAVE_FORMAT_4M08 = &H100     '/* 44.1   kHz, Mono,   8-bit
    Private Const WAVE_FORMAT_4S08 = &H200     '/* 44.1   kHz, Stereo, 8-bit
    Private Const WAVE_FORMAT_4M16 = &H400     '/* 44.1   kHz, Mono,   16-bit
    Private Const WAVE_FORMAT_4S16 = &H800     '/* 44.1   kHz, Stereo, 16-bit

    Private Const MMIOERR_BASE = 256
    Private Const MMIOERR_FILENOTFOUND = (MMIOERR_BASE + 1)  '/* file not found */
    Private Const MMIOERR_OUTOFMEMORY = (MMIOERR_BASE + 2)  '/* out of memory */
    Private Const MMIOERR_CANNOTOPEN = (MMIOERR_BASE + 3)  '/* cannot open */
    Private Const MMIOERR_CANNOTCLOSE = (MMIOERR_BASE + 4)  '/* cannot close */
    Private Const MMIOERR_CANNOTREAD = (MMIOERR_BASE + 5)  '/* cannot read */
    Private Const MMIOERR_CANNOTWRITE = (MMIOERR_BASE + 6)  '/* cannot write */
    Private Const MMIOERR_CANNOTSEEK = (MMIOERR_BASE + 7)  '/* cannot seek */
    Private Const MMIOERR_CANNOTEXPAND = (MMIOERR_BASE + 8)  '/* cannot expand file */
    Private Const MMIOERR_CHUNKNOTFOUND = (MMIOERR_BASE + 9)  '/* chunk not found */
    Private Const MMIOERR_UNBUFFERED = (MMIOERR_BASE + 10)   '/* file is unbuffered */
    Private Const MMIOERR_PATHNOTFOUND = (MMIOERR_BASE + 11)   '/* path incorrect */
    Private Const MMIOERR_ACCESSDENIED = (MMIOERR_BASE + 12)   '/* file was protected */
    Private Const MMIOERR_SHARINGVIOLATION = (MMIOERR_BASE + 13) '/* file in use */
    Private Const MMIOERR_NETWORKERROR = (MMIOERR_BASE + 14)  '/* network not responding */
    Private Const MMIOERR_TOOMANYOPENFILES = (MMIOERR_BASE + 15) '/* no more file handles */
    Private Const MMIOERR_INVALIDFILE = (MMIOERR_BASE + 16)  '/* default error file error */


    '/*
    ' * MMIO open flags
    ' */

    Private Const MMIO_RWMODE = &H3        '/* open file for reading/writing */
    Private Const MMIO_SHAREMODE = &H70       '/* file sharing mode number */
    Private Const MMIO_CREATE = &H1000     '/* create new file (or truncate file) */
    Private Const MMIO_PARSE = &H100      '/* parse new file returning path */
    Private Const MMIO_DELETE = &H200      '/* create new file (or truncate file) */
    Private Const MMIO_EXIST = &H4000     '/* checks for existence of file */
    Private Const MMIO_ALLOCBUF = &H10000    '/* allocate I/O buffer */
    Private Const MMIO_GETTEMP = &H20000    '/* mmioGetTempFile, unsupported */


    Private Const MMIO_DIRTY = &H10000000 '/* I/O buffer is dirty */


    Private Const MMIO_READ = &H0        '/* read access */
    Private Const MMIO_WRITE = &H1        '/* write access */
    Private Const MMIO_READWRITE = &H2        '/* read/write access */
    Private Const MMIO_COMPAT = &H0        '/* compatibility mode */
    Private Const MMIO_EXCLUSIVE = &H10       '/* exclusive-access mode */
    Private Const MMIO_DENYWRITE = &H20       '/* deny writing to other processes */
    Private Const MMIO_DENYREAD = &H30       '/* deny reading to other processes */
    Private Const MMIO_DENYNONE = &H40       '/* deny nothing to other processes */

    '/* file open options
    Private Const MMIO_FHOPEN = &H10       '/* mmioClose: keep file handle open */
    Private Const MMIO_EMPTYBUF = &H10       '/* mmioFlush: empty the I/O buffer */
    Private Const MMIO_TOUPPER = &H10       '/* mmioStringToFOURCC: to u-case */

    '/* Message numbers greater greater than MMIOM_USER can be defined
    ' * for your own use.
    ' *

    Private Const MMIO_INSTALLPROC = &H10000
    Private Const MMIO_GLOBALPROC = &H10000000
    Private Const MMIO_REMOVEPROC = &H20000
    Private Const MMIO_UNICODEPROC = &H1000000
    Private Const MMIO_FINDPROC = &H40000

    Private Const MMIO_FINDCHUNK = &H10
    Private Const MMIO_FINDRIFF = &H20
    Private Const MMIO_FINDLIST = &H40
    Private Const MMIO_CREATERIFF = &H20
    Private Const MMIO_CREATELIST = &H40

    Private Const SEEK_SET = 0
    Private Const SEEK_CUR = 1
    Private Const SEEK_END = 2

    Private Const MMIO_DEFAULTBUFFER = 8192

    Private Const WAVE_FORMAT_PCM = 1

#End Region

#Region " Nodule Structures "


    '---------------------------------------------------------------------------------------------------
    ' Function: WAVEOUTCAPS
    ' Purpose:  Hold the information for the capabilites
    '           of the cards(A list if each card in the machine)
    ' Remarks:
    ' Parameters:
    '           -Product manufacturer identifier
    '           -Product identifier
    '           -Version number of the driver
    '           -Product name (max MAXPNAMELEN characters)
    '           -Standard formats that are supported
    '           -Number of standard formats that are supported
    '           -Reserved; must be zero
    '           -Optional functionality supported by the device
    '---------------------------------------------------------------------------------------------------
    Private Structure WAVEOUTCAPS
        Public wMid As Int16
        Public wPid As Int16
        Public vDriverVersion As Int32
        ''' <summary>
        ''' 32 is MAXPNAMELEN, the ANSI device name including its terminating null.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> Public szPname As String
        Public wformats As Int32
        Public wChannels As Int16
        Public wReserved1 As Int16
        Public dwSupport As Int32
    End Structure

    '---------------------------------------------------------------------------------------------------
    ' Function: WAVEINCAPS
    ' Purpose:  Hold the information for the recording capabilites
    '           of the cards(A list if each card in the machine)
    ' Remarks:
    ' Parameters:
    '           -Product manufacturer identifier
    '           -Product identifier
    '           -Version number of the driver
    '           -Product name (max MAXPNAMELEN characters)
    '           -Standard formats that are supported
    '           -Number of standard formats that are supported
    '           -Reserved; must be zero
    '---------------------------------------------------------------------------------------------------
    Private Structure WAVEINCAPS
        Public wMid As Int16
        Public wPid As Int16
        Public vDriverVersion As Int32
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> Public szPname As String
        Public dwFormats As Int32
        Public wChannels As Int16
        Public wReserved1 As Int16
    End Structure

    Private Structure MMTIME
        Public wType As Int64
        Public u As Int64
        Public x As Int64
    End Structure

    Private Structure WAVEFORMATEX
        Public wFormatTag As Int16
        Public nChannels As Int16
        Public nSamplesPerSec As Int32
        Public nAvgBytesPerSec As Int32
        Public nBlockAlign As Int16
        Public wBitsPerSample As Int16
        Public cbSize As Int16
    End Structure

    Private Structure WAVEFORMAT
        Public wFormatTag As Short
        Public nChannels As Short
        Public nSamplesPerSec As Integer
        Public nAvgBytesPerSec As Integer
        Public nBlockAlign As Short
        Public wBitsPerSample As Short
    End Structure

    Private Structure pcmwaveformat
        Private wf As WAVEFORMAT
        Private wBitsPerSample As Int16
    End Structure


    Private Structure WAVEHDR
        Public lpData As Int64        ' = pass the pointer to data-buffer 
        ' = to your string here
        Public dwBufferLength As Int32   ' max length of buffer 
        Public dwBytesRecorded As Int32  ' how many bytes were received, 
        ' = max is the value sent in dwBufferLength 
        Public dwUser As Int32    ' use this for your own purposes 
        Public dwFlags As Int32   ' see constants 
        Public dwLoops As Int32   ' how often can the buffer be played again 
        Public lpNext As Int32    ' I have see it in documentations 
        Public reserved As Int32  ' but never in any header-file and is not in win32api.txt from 
        ' = "Project 1". I guess do not change my suggestion 
    End Structure

    Private Structure MMIOINFO
        Public dwFlags As Int32  ' general status of the file 
        Public fccIOProc As Int32  ' pointer to I/O procedure 
        Public pIOProc As IntPtr
        Public wErrorRet As Int32
        Public hTask As IntPtr  ' task-handle provide when memory gets allocated 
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

    Private Structure MMCKINFO
        Public ckid As Int32
        Public cksize As Int32
        Public fccType As Int32
        Public dwDataOffset As Int32
        Public dwFlags As Int32
    End Structure

  
#End Region

#Region " Structure for Markers (Cues) "

    ''' <summary>
    ''' Layout of one cue point as written to the cue chunk: six Int32 fields, 24 bytes.
    ''' </summary>
    Private Structure Cue
        Dim ID As Int32
        Dim Position As Int32
        Dim ChunckID As Int32
        Dim ChunckStart As Int32
        Dim BlockStart As Int32
        Dim SampleOffset As Int32
    End Structure

    Private Structure CueInfo
        Dim CueData As Cue
        Dim CueLabeled As CueLabel
    End Structure
    
    ''' <summary>
    ''' Label is a managed string and is never marshalled with this structure; CloseFile writes each
    ''' labl entry field by field.
    ''' </summary>
    Private Structure CueLabel
        Dim ChunkID As Int32
        Dim ChunckSize As Int32
        Dim CueID As Int32
        Dim Label As String
    End Structure

    Private Structure CueLabelID
        Private CueID As Int32
    End Structure

#End Region

#Region " WaveFile DLLs "

    Private Declare Function mmioClose Lib "winmm.dll" (ByVal hmmio As IntPtr, ByVal uFlags As Int32) As Int32
    Private Declare Function mmioOpen Lib "winmm.dll" Alias "mmioOpenA" (ByVal szFileName As String, ByRef lpmmioinfo As MMIOINFO, ByVal dwOpenFlags As Int32) As IntPtr
    Private Declare Function mmioWrite Lib "winmm.dll" (ByVal hmmio As IntPtr, ByVal pch As IntPtr, ByVal cch As Int32) As Int32
    Private Declare Function mmioStringToFOURCC Lib "winmm.dll" Alias "mmioStringToFOURCCA" (ByVal sz As String, ByVal uFlags As Int32) As Int32
    Private Declare Function mmioAscend Lib "winmm.dll" (ByVal hmmio As IntPtr, ByRef lpck As MMCKINFO, ByVal uFlags As Int32) As Int32
    Private Declare Function mmioCreateChunk Lib "winmm.dll" (ByVal hmmio As IntPtr, ByRef lpck As MMCKINFO, ByVal uFlags As Int32) As Int32
    Private Declare Function mmioDescend Lib "winmm.dll" (ByVal hmmio As IntPtr, ByVal lpck As MMCKINFO, ByVal lpckParent As MMCKINFO, ByVal uFlags As Int32) As Int32
    Private Declare Function mmioRead Lib "winmm.dll" (ByVal hmmio As IntPtr, ByVal pch As Int32, ByVal cch As Int32) As Int32
    Private Declare Function mmioSeek Lib "winmm.dll" (ByVal hmmio As IntPtr, ByVal lOffset As Int32, ByVal iOrigin As Int32) As Int32


#End Region

#Region " API Declares "

    Private Declare Function waveOutGetNumDevs Lib "winmm.dll" Alias "waveOutGetNumDevs" () As Int32
    Private Declare Function waveOutGetDevCaps Lib "winmm.dll" Alias "waveOutGetDevCapsA" (ByVal uDeviceID As Int32, ByRef pwoc As WAVEOUTCAPS, ByVal cbwoc As Int32) As Int32
    Private Declare Function waveOutGetVolume Lib "winmm.dll" Alias "waveOutGetVolume" (ByVal uDeviceID As Int32, ByVal lpdwVolume As Int32) As Int32
    Private Declare Function waveOutSetVolume Lib "winmm.dll" Alias "waveOutSetVolume" (ByVal uDeviceID As Int32, ByVal lpdwVolume As Int32) As Int32
    Private Declare Function waveOutGetErrorText Lib "winmm.dll" Alias "waveOutGetErrorTextA" (ByVal mmrError As Int64, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef pszText As String, ByVal cchText As Int32) As Int32

    Private Declare Function waveOutOpen Lib "winmm.dll" Alias "waveOutOpen" (ByVal hWaveOut As IntPtr, ByVal uDeviceID As Int32, ByVal pwfx As WAVEFORMATEX, ByVal dwCallback As waveOutProc, ByVal dwCallbackInstance As Int32, ByVal dwFlags As Int32) As Int32
    Private Declare Function waveOutClose Lib "winmm.dll" Alias "waveOutClose" (ByVal hWaveOut As IntPtr) As Int32
    Private Declare Function waveOutPrepareHeader Lib "winmm.dll" Alias "waveOutPrepareHeader" (ByVal hwo As Int32, ByVal pwh As WAVEHDR, ByVal cbwh As Int32) As Int32
    Private Declare Function waveOutUnprepareHeader Lib "winmm.dll" Alias "waveOutUnprepareHeader" (ByVal hwo As IntPtr, ByVal pwh As WAVEHDR, ByVal cbwh As Int32) As Int32
    Private Declare Function waveOutWrite Lib "winmm.dll" Alias "waveOutWrite" (ByVal hwo As IntPtr, ByVal pwh As WAVEHDR, ByVal cbwh As Int32) As Int32
    Private Declare Function waveOutPause Lib "winmm.dll" Alias "waveOutPause" (ByVal hwo As IntPtr) As Int32
    Private Declare Function waveOutRestart Lib "winmm.dll" Alias "waveOutRestart" (ByVal hwo As IntPtr) As Int32
    Private Declare Function waveOutReset Lib "winmm.dll" Alias "waveOutReset" (ByVal hwo As IntPtr) As Int32
    Private Declare Function waveOutBreakLoop Lib "winmm.dll" Alias "waveOutBreakLoop" (ByVal hwo As IntPtr) As Int32
    Private Declare Function waveOutGetPosition Lib "winmm.dll" Alias "waveOutGetPosition" (ByVal hwo As IntPtr, ByVal pmmt As MMTIME, ByVal cbmmt As Int32) As Int32
    Private Declare Function waveOutGetPitch Lib "winmm.dll" Alias "waveOutGetPitch" (ByVal hwo As IntPtr, ByVal ptrPitch As Int32) As Int32
    Private Declare Function waveOutSetPitch Lib "winmm.dll" Alias "waveOutSetPitch" (ByVal hwo As IntPtr, ByVal ptrPitch As Int32) As Int32
    Private Declare Function waveOutGetPlaybackRate Lib "winmm.dll" Alias "waveOutGetPlaybackRate" (ByVal hwo As IntPtr, ByVal ptrRate As Int32) As Int32
    Private Declare Function waveOutSetPlaybackRate Lib "winmm.dll" Alias "waveOutSetPlaybackRate" (ByVal hwo As IntPtr, ByVal ptrRate As Int32) As Int32

    Private Declare Function waveInGetNumDevs Lib "winmm.dll" Alias "waveInGetNumDevs" () As Int32
    Private Declare Function waveInGetDevCaps Lib "winmm.dll" Alias "waveInGetDevCapsA" (ByVal uDeviceID As Int32, ByRef ptrwic As WAVEINCAPS, ByVal cbwic As Int32) As IntPtr
    Private Declare Function waveInGetErrorText Lib "winmm.dll" Alias "waveInGetErrorText" (ByVal mmrError As Int32, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef pszText As String, ByVal cchText As Int32) As Int32
    Private Declare Function waveInOpen Lib "winmm.dll" Alias "waveInOpen" (ByRef hWaveIn As IntPtr, ByVal uDeviceID As Int32, ByRef lpFormat As WAVEFORMATEX, ByVal dwCallback As waveInProc, ByVal dwInstance As Int32, ByVal dwFlags As Int32) As Int32
    Private Declare Function waveInClose Lib "winmm.dll" Alias "waveInClose" (ByVal hwi As IntPtr) As Int64
    Private Declare Function waveInPrepareHeader Lib "winmm.dll" Alias "waveInPrepareHeader" (ByVal hwi As IntPtr, ByRef pwh As WAVEHDR, ByVal cbwh As Int32) As Int32
    Private Declare Function waveInUnprepareHeader Lib "winmm.dll" Alias "waveInUnprepareHeader" (ByVal hwi As IntPtr, ByRef pwh As WAVEHDR, ByVal cbwh As Int32) As Int32
    Private Declare Function waveInAddBuffer Lib "winmm.dll" Alias "waveInAddBuffer" (ByVal hwi As IntPtr, ByRef pwh As WAVEHDR, ByVal cbwh As Int32) As Int32
    Private Declare Function waveInStart Lib "winmm.dll" Alias "waveInStart" (ByVal hwi As IntPtr) As Int32
    Private Declare Function waveInStop Lib "winmm.dll" Alias "waveInStop" (ByVal hwi As IntPtr) As Int32
    Private Declare Function waveInReset Lib "winmm.dll" Alias "waveInReset" (ByVal hwi As IntPtr) As Int32
    Private Declare Function waveInGetPosition Lib "winmm.dll" Alias "waveInGetPosition" (ByVal hwi As IntPtr, ByRef pmmt As MMTIME, ByVal cbmmt As Int32) As Int32
    Private Declare Function waveInGetID Lib "winmm.dll" Alias "waveInGetID" (ByVal hwi As IntPtr, ByVal puDeviceID As Int32) As Int32


#End Region

#Region " Nodule Functions "

    Private Delegate Sub waveOutProc(ByVal hwo As IntPtr, ByVal uMsg As Int32, ByVal dwInstance As Int32, ByVal dwParam1 As Int32, ByVal dwParam2 As Int32)
    Private Delegate Sub waveInProc(ByVal hwi As Int32, ByVal uMsg As Int32, ByVal dwInstance As Int32, ByRef dwParam1 As WAVEHDR, ByVal dwparam2 As Int32)

#End Region
   

#Region " Recoridng Variables "

    Private m_pMMIOHandle As IntPtr
    Private m_waveFrmt As WAVEFORMATEX

    Private m_nBufferRecordingSize As Int32
    Private m_waveHeaders(BUFFERS) As WAVEHDR
    ' Pinned while the device holds the headers' addresses, from their preparing to their release.
    Private m_hHeaders As GCHandle

    Private m_mmInfoRecord As MMIOINFO
    Private m_pWaveIn As IntPtr

    Private m_mmckinfoRiffRecord As MMCKINFO
    Private m_mmckinfoFormatRecord As MMCKINFO
    Private m_mmckinfoDataRecord As MMCKINFO

    Private m_mmckinfoCueRecord As MMCKINFO
    Private m_mmckinfoLabelRecord As MMCKINFO

    Private m_nInternalError As Int32

    Private m_nSampleOffsetRecord As Int32
    Private m_colMarkers As Collection
    Private m_fRecording As Boolean

#End Region

#Region " Recording Functions "

    Private pCallback As waveInProc = New waveInProc(AddressOf WaveInRecordingProc)

    Private WaveData8() As Byte
    Private WaveData16() As Int16

    Public Event AddWaveBuffer8(ByVal Data() As Byte)
    Public Event AddWaveBuffer16(ByVal Data() As Int16)

    ''' <summary>
    ''' Returns Nothing, not an empty array, when no output device exists. Array index i is winmm
    ''' device ID i.
    ''' </summary>
    Public Function PlayBackDevices() As String()

        Dim nTotalDevs As Int32
        Dim nIndex As Int32
        Dim nIndex2 As Int32
        Dim tmpColl As Collection

        Dim cps As WAVEOUTCAPS
        Dim sDeviceName As String

        nTotalDevs = waveOutGetNumDevs()

        If (nTotalDevs = 0) Then
            Return Nothing
        End If

        tmpColl = New Collection

        For nIndex = 0 To nTotalDevs - 1

            waveOutGetDevCaps(nIndex, cps, Marshal.SizeOf(cps))
            sDeviceName = cps.szPname
            tmpColl.Add(sDeviceName)

        Next

        Dim tmpSNames(tmpColl.Count - 1) As String

        ' Collection is 1-based, hence nIndex2 - 1 for the 0-based array.
        For nIndex2 = 1 To tmpColl.Count
            tmpSNames(nIndex2 - 1) = CType(tmpColl(nIndex2), String)
        Next

        Return tmpSNames

    End Function

    ''' <summary>
    ''' Same contract as PlayBackDevices, for recording devices.
    ''' </summary>
    Public Function RecordingDevices() As String()

        Dim nTotalDevs As Int32
        Dim nIndex As Int32
        Dim nIndex2 As Int32
        Dim tmpColl As Collection

        Dim cps As WAVEINCAPS
        Dim sDeviceName As String

        nTotalDevs = waveInGetNumDevs()

        If (nTotalDevs = 0) Then
            Return Nothing
        End If

        tmpColl = New Collection

        For nIndex = 0 To nTotalDevs - 1

            waveInGetDevCaps(nIndex, cps, Marshal.SizeOf(cps))
            sDeviceName = cps.szPname
            tmpColl.Add(sDeviceName)

        Next

        Dim tmpSNames(tmpColl.Count - 1) As String

        For nIndex2 = 1 To tmpColl.Count
            tmpSNames(nIndex2 - 1) = CType(tmpColl(nIndex2), String)
        Next

        Return tmpSNames

    End Function

    ''' <summary>
    ''' Returns 0 once recording has started, 1 if a recording is already running, or an
    ''' InternalError value when the device or file cannot be opened. The enum arguments go straight
    ''' into the format: channel count, bits per sample and samples per second.
    ''' </summary>
    Public Function Record(ByVal sFile As String, ByVal smplRt As SampleRate, ByVal RecType As RecordingType, ByVal BitRes As BitResolutionType) As Int32

        Dim lReturn As Int32
        Dim mmr As Int32
        Dim nIndex As Int32

        ' A second call while recording returns 1 and leaves the running recording untouched.
        If (m_fRecording) Then
            lReturn = 1
            GoTo Exit_Function
        End If

        m_nSampleOffsetRecord = 0 'set this as the rec. can be started
        ' -1 means no error. OpenWaveRecordingDevice and OpenFile set it to an InternalError value
        ' on failure, and each step is checked before the next.
        m_nInternalError = -1
        m_colMarkers = New Collection

        m_waveFrmt.wBitsPerSample = BitRes 'Give us either 8 or 16bit sampling resolution
        m_waveFrmt.wFormatTag = WAVE_FORMAT_PCM
        m_waveFrmt.nChannels = RecType 'RecType gives us Mono or Stereo
        m_waveFrmt.nSamplesPerSec = smplRt
        ' Bytes per sample frame across all channels. Stereo 16-bit gives (2 * 16) / 8 = 4, and
        ' mono 8-bit gives 1.
        m_waveFrmt.nBlockAlign = (m_waveFrmt.nChannels * m_waveFrmt.wBitsPerSample) / 8
        m_waveFrmt.nAvgBytesPerSec = m_waveFrmt.nSamplesPerSec * m_waveFrmt.nBlockAlign
        ' Each buffer holds 1/20 s of audio in whole sample frames. At 44100 Hz stereo 16-bit that
        ' is 2205 frames of 4 bytes, so each buffer is 8820 bytes and the 20 buffers queue one
        ' second.
        m_nBufferRecordingSize = (m_waveFrmt.nSamplesPerSec \ 20) * m_waveFrmt.nBlockAlign


        ' The device is opened and all buffers are queued before the file is created. Recording
        ' starts only after both succeed.
        OpenWaveRecordingDevice()

        If (m_nInternalError <> -1) Then
            lReturn = m_nInternalError
            GoTo Exit_Function
        End If

        OpenFile(sFile)

        If (m_nInternalError <> -1) Then
            ' The device opened above is given back with its buffers.
            waveInReset(m_pWaveIn)
            For nIndex = 0 To BUFFERS
                waveInUnprepareHeader(m_pWaveIn, m_waveHeaders(nIndex), Len(m_waveHeaders(nIndex)))
                Marshal.FreeHGlobal(New IntPtr(m_waveHeaders(nIndex).lpData))
            Next
            m_hHeaders.Free()
            waveInClose(m_pWaveIn)
            lReturn = m_nInternalError
            GoTo Exit_Function
        End If

        mmr = waveInStart(m_pWaveIn)

        ' Any non-zero result is reported as MMSYSERR_INVALPARAM, which is 11, the same number as
        ' InternalError.errCouldNotStartRecording. StopRecording gives back the device and its
        ' buffers and closes the file.
        If (mmr) Then
            m_fRecording = True
            StopRecording()
            lReturn = MMSYSERR_INVALPARAM
            GoTo Exit_Function
        End If

        m_fRecording = True


Exit_Function:

        Record = lReturn

    End Function

    Public Sub StopRecording()

        Dim nIndex As Int32
        Dim ptr As IntPtr
        Dim mmr As Int32

        If (Not m_fRecording) Then
            Exit Sub
        End If

        ' Cleared before waveInReset so that the buffers the reset hands back to
        ' WaveInRecordingProc are neither written to the file nor re-queued.
        m_fRecording = False

        For nIndex = 0 To BUFFERS
            m_waveHeaders(nIndex).dwFlags = 0
        Next

        ' waveInReset returns every queued buffer as done. It has to run before the headers are
        ' unprepared and their memory is freed.
        mmr = waveInReset(m_pWaveIn)
        mmr = waveInStop(m_pWaveIn)

        If (mmr) Then
            Debug.WriteLine("Huh")
        End If

        ' Each header is unprepared before the block its lpData points to is released.
        For nIndex = 0 To BUFFERS
            ptr = New IntPtr(m_waveHeaders(nIndex).lpData)
            waveInUnprepareHeader(m_pWaveIn, m_waveHeaders(nIndex), Len(m_waveHeaders(nIndex)))
            Marshal.FreeHGlobal(ptr)
        Next
        m_hHeaders.Free()

        ' The device is closed before CloseFile, so the chunk sizes are fixed up only after no
        ' more data can arrive.
        waveInClose(m_pWaveIn)
        CloseFile()

    End Sub

    ''' <summary>
    ''' Requires Record to have been called, since m_colMarkers is only created there. Starting a
    ''' new recording discards the markers of the previous one.
    ''' </summary>
    Public Sub AddMarker(ByVal sCue As String)

        Dim stMarker As CueInfo
        Dim ptr As IntPtr
        Dim mmr As Int32

        ' IDs are 1-based and follow insertion order. The same number is stored as the label's
        ' CueID, so each labl entry in CloseFile pairs with its cue point.
        stMarker.CueData.ID = (m_colMarkers.Count + 1)
        ' Position is in sample frames: bytes recorded so far divided by nBlockAlign. After 10
        ' buffers of 8820 bytes at 4 bytes per frame, that is 88200 / 4 = 22050 frames, half a
        ' second at 44100 Hz. The offset only advances when a whole buffer completes, so a marker
        ' lands on the last buffer boundary, up to 1/20 s before the moment it was added.
        stMarker.CueData.Position = (m_nSampleOffsetRecord / m_waveFrmt.nBlockAlign)
        stMarker.CueData.ChunckID = mmioStringToFOURCC("data", 0)
        stMarker.CueData.ChunckStart = 0
        stMarker.CueData.BlockStart = 0
        stMarker.CueData.SampleOffset = stMarker.CueData.Position

        stMarker.CueLabeled.ChunkID = mmioStringToFOURCC("labl", 0)
        stMarker.CueLabeled.ChunckSize = Len(sCue)
        stMarker.CueLabeled.CueID = (m_colMarkers.Count + 1)
        stMarker.CueLabeled.Label = sCue

        m_colMarkers.Add(stMarker)

    End Sub

    Private Sub OpenWaveRecordingDevice()

        Dim mmr As Int32
        Dim nIndex As Int32

        ' The delegate is kept in a field so it stays reachable for as long as winmm may call it.
        ' A delegate held only by a local could be collected while the device still uses it.
        pCallback = New waveInProc(AddressOf WaveInRecordingProc)

        ' WAVE_MAPPER (-1) lets Windows pick the recording device for the requested format, so the
        ' names from RecordingDevices play no part here. CALLBACK_FUNCTION makes winmm call
        ' WaveInRecordingProc directly.
        mmr = waveInOpen(m_pWaveIn, WAVE_MAPPER, m_waveFrmt, pCallback, 0, (CALLBACK_FUNCTION))

        If (mmr) Then
            m_nInternalError = InternalError.errWaveDeviceCouldNotOpen
            GoTo Exit_Sub
        End If

        GC.KeepAlive(m_pWaveIn)

        'Build up the Header Buffers
        For nIndex = 0 To BUFFERS

            GC.KeepAlive(m_waveHeaders(nIndex))
            m_waveHeaders(nIndex).dwBufferLength = m_nBufferRecordingSize
            m_waveHeaders(nIndex).dwFlags = 0
            m_waveHeaders(nIndex).dwLoops = 0
            ' The buffer address is stored as Int64 in the WAVEHDR layout above, so it fits a
            ' 64-bit process.
            m_waveHeaders(nIndex).lpData = CType(Marshal.AllocHGlobal(m_nBufferRecordingSize), IntPtr).ToInt64

        Next

        ' All headers are prepared before any is queued, because waveInAddBuffer only accepts a
        ' prepared header. The device keeps each header's address, so the array may not move.
        m_hHeaders = GCHandle.Alloc(m_waveHeaders, GCHandleType.Pinned)
        For nIndex = 0 To BUFFERS

            mmr = waveInPrepareHeader(m_pWaveIn, m_waveHeaders(nIndex), Len(m_waveHeaders(nIndex)))

            If (mmr) Then
                m_nInternalError = InternalError.errWaveDeviceCouldPrepareHeaders
                GoTo Exit_Sub
            End If
        Next


        For nIndex = 0 To BUFFERS

            mmr = waveInAddBuffer(m_pWaveIn, m_waveHeaders(nIndex), Len(m_waveHeaders(nIndex)))

            If (mmr) Then
                m_nInternalError = InternalError.errWaveDeviceCouldAddBufferIntoCue
                GoTo Exit_Sub
            End If

        Next

        ' The same arrays are reused for every buffer. Listeners receive the same array each time
        ' and its contents are overwritten by the next buffer, so a listener that keeps data must
        ' copy it.
        ReDim WaveData8(m_nBufferRecordingSize - 1)
        ReDim WaveData16(m_nBufferRecordingSize \ 2 - 1)

Exit_Sub:

    End Sub

    ''' <summary>
    ''' winmm calls this on its own thread, not the UI thread. Handlers of AddWaveBuffer8 and
    ''' AddWaveBuffer16 that touch Windows Forms controls have to marshal back to the UI thread.
    ''' </summary>
    Private Sub WaveInRecordingProc(ByVal hwi As Int32, ByVal uMsg As Int32, ByVal dwInstance As Int32, ByRef dwParam1 As WAVEHDR, ByVal dwparam2 As Int32)

        Dim mmr As Int32
        Dim ptr As IntPtr

        ' A buffer that completes while m_fRecording is False is neither written nor handed back
        ' to the device.
        If (Not m_fRecording) Then
            Exit Sub
        End If

        Debug.WriteLine(m_nSampleOffsetRecord)

        If (uMsg = WIM_DATA) Then

            ptr = New IntPtr(dwParam1.lpData)
            mmr = mmioWrite(m_pMMIOHandle, ptr, m_nBufferRecordingSize)

            ' Exceptions from the listeners are swallowed, so the buffer is still re-queued below
            ' and the sample offset still advances.
            Try
                Select Case m_waveFrmt.wBitsPerSample

                    Case BitResolutionType.EightBit
                        Marshal.Copy(ptr, WaveData8, 0, m_nBufferRecordingSize)
                        RaiseEvent AddWaveBuffer8(WaveData8)

                    Case BitResolutionType.SixteenBit
                        Marshal.Copy(ptr, WaveData16, 0, m_nBufferRecordingSize \ 2)
                        RaiseEvent AddWaveBuffer16(WaveData16)

                End Select
            Catch ex As Exception

            End Try


            ' Handing the same header back keeps the ring of 20 buffers going. A buffer that is
            ' not re-added stays out of use for the rest of the recording.
            mmr = waveInAddBuffer(m_pWaveIn, dwParam1, Marshal.SizeOf(dwParam1))

            ' Counts bytes, not frames; AddMarker divides by nBlockAlign.
            m_nSampleOffsetRecord = m_nSampleOffsetRecord + m_nBufferRecordingSize

        End If

    End Sub

    ''' <summary>
    ''' Leaves the RIFF and data chunks open. Their sizes are written only when CloseFile ascends
    ''' out of them, so the file is not a complete WAV until StopRecording runs.
    ''' </summary>
    Private Sub OpenFile(ByVal sFile As String)

        Dim mmr As Int32
        Dim ptrHeader As IntPtr

        m_pMMIOHandle = mmioOpen(sFile, m_mmInfoRecord, MMIO_CREATE Or MMIO_WRITE)
        GC.KeepAlive(m_pMMIOHandle)

        If (IntPtr.Zero.Equals(m_pMMIOHandle)) Then
            m_nInternalError = InternalError.errCouldNotOpenFile
            GoTo Exit_Sub
        End If

        'Create riff chunk for Wave Data
        m_mmckinfoRiffRecord.fccType = mmioStringToFOURCC("WAVE", 0)
        ' MMIO_CREATERIFF makes this the outer RIFF chunk with form type WAVE, and every later
        ' chunk is nested inside it.
        mmr = mmioCreateChunk(m_pMMIOHandle, m_mmckinfoRiffRecord, MMIO_CREATERIFF)

        If (mmr) Then
            mmioClose(m_pMMIOHandle, 0)
            m_nInternalError = InternalError.errWaveChunckFailed
            GoTo Exit_Sub
        End If

        'Create a format chunk so we can start to add data
        m_mmckinfoFormatRecord.ckid = mmioStringToFOURCC("fmt", 0)
        m_mmckinfoFormatRecord.cksize = Len(m_waveFrmt)
        mmr = mmioCreateChunk(m_pMMIOHandle, m_mmckinfoFormatRecord, 0)

        If (mmr) Then
            mmioClose(m_pMMIOHandle, 0)
            m_nInternalError = InternalError.errFailedToAddFormatInformation
            GoTo Exit_Sub
        End If

        'Set up temp memory for details
        ptrHeader = Marshal.AllocHGlobal(Marshal.SizeOf(m_waveFrmt))
        Marshal.StructureToPtr(m_waveFrmt, ptrHeader, True)

        'Write the details of header to chunk
        mmr = mmioWrite(m_pMMIOHandle, ptrHeader, Len(m_waveFrmt))
        Marshal.FreeHGlobal(ptrHeader)

        ' mmioWrite returns the number of bytes written, so anything short of the full structure
        ' counts as failure.
        If (mmr <> Len(m_waveFrmt)) Then
            mmioClose(m_pMMIOHandle, 0)
            m_nInternalError = InternalError.errCouldNotCreateFormat
            GoTo Exit_Sub
        End If

        'Close up format data
        mmr = mmioAscend(m_pMMIOHandle, m_mmckinfoFormatRecord, 0)

        If (mmr) Then
            mmioClose(m_pMMIOHandle, 0)
            m_nInternalError = InternalError.errFailedToAscendOutOfFormatChunck
            GoTo Exit_Sub
        End If

        'Create Data Chunck to write data to
        m_mmckinfoDataRecord.ckid = mmioStringToFOURCC("data", 0)
        ' The data chunk stays open, and WaveInRecordingProc appends audio to it with plain
        ' mmioWrite calls until CloseFile.
        mmr = mmioCreateChunk(m_pMMIOHandle, m_mmckinfoDataRecord, 0)

        If (mmr) Then
            mmioClose(m_pMMIOHandle, 0)
            m_nInternalError = InternalError.errCouldNotCreatDataChunck
            GoTo Exit_Sub
        End If

Exit_Sub:

    End Sub

    ''' <summary>
    ''' Finishes the file in this order: close the data chunk, write a cue chunk and an adtl LIST of
    ''' labels when markers exist, then close the RIFF chunk. Each mmioAscend fills in the size of
    ''' the chunk it leaves.
    ''' </summary>
    Private Sub CloseFile()

        Dim mmr As Int32
        Dim nPosition As Int32
        Dim ptr As IntPtr
        Dim stCueDts As CueInfo
        Dim stCueID As CueLabelID
        Dim hCue As IntPtr
        Dim hCueLabel As IntPtr
        Dim CueLabelSize As Int32
        Dim hCueLableSize As IntPtr
        Dim hLabel As IntPtr
        Dim nIndex As Int32
        Dim stmnt As Int32

        mmr = mmioAscend(m_pMMIOHandle, m_mmckinfoDataRecord, 0)

        If (mmr <> 0) Then
            mmioClose(m_pMMIOHandle, 0)
            m_nInternalError = InternalError.errFailedToAscendOutOfDataChunck
            Debug.WriteLine("Did Close Data Chunck")
            Exit Sub
        End If


        ' With no markers, neither a cue chunk nor a LIST chunk is written.
        If (m_colMarkers.Count <> 0) Then

            'Create Cue Chunck to write dataMarkers (Cues)
            m_mmckinfoCueRecord.ckid = mmioStringToFOURCC("cue", 0)
            mmr = mmioCreateChunk(m_pMMIOHandle, m_mmckinfoCueRecord, 0)
            If (mmr <> 0) Then
                Debug.WriteLine("Did not make Cue Chunck")
            End If

            ' The cue chunk starts with the number of cue points as a 4-byte count, followed by
            ' one 24-byte Cue per marker.
            ptr = Marshal.AllocHGlobal(4)
            Marshal.WriteInt32(ptr, m_colMarkers.Count)
            mmr = mmioWrite(m_pMMIOHandle, ptr, 4)
            Marshal.FreeHGlobal(ptr)

            For Each stCueDts In m_colMarkers
                hCue = Marshal.AllocHGlobal(Len(stCueDts.CueData))
                ' Only CueData is marshalled: six Int32 fields in cue point order, so the field
                ' order of Cue must not change.
                Marshal.StructureToPtr(stCueDts.CueData, hCue, True)
                mmr = mmioWrite(m_pMMIOHandle, hCue, Len(stCueDts.CueData))
                Marshal.FreeHGlobal(hCue)
            Next

            mmr = mmioAscend(m_pMMIOHandle, m_mmckinfoCueRecord, 0)

            m_mmckinfoLabelRecord.ckid = mmioStringToFOURCC("list", 0)
            m_mmckinfoLabelRecord.fccType = mmioStringToFOURCC("adtl", 0)
            mmr = mmioCreateChunk(m_pMMIOHandle, m_mmckinfoLabelRecord, MMIO_CREATELIST)

            If (mmr <> 0) Then
                mmioClose(m_pMMIOHandle, 0)
            End If

            ' For Each yields a copy of each stored CueInfo, so appending nulls to the label below
            ' does not change the markers in m_colMarkers.
            For Each stCueDts In m_colMarkers

                hCueLabel = Marshal.AllocHGlobal(4)
                stmnt = mmioStringToFOURCC("labl", 0)
                Marshal.WriteInt32(hCueLabel, stmnt)
                ' Len of an Int32 is 4, so this writes the four-byte labl chunk ID.
                mmr = mmioWrite(m_pMMIOHandle, hCueLabel, Len(m_mmckinfoFormatRecord.fccType))
                Marshal.FreeHGlobal(hCueLabel)

                ' The size covers the 4-byte cue ID plus the text and its terminator, padded to an
                ' even length so the next entry starts on a word boundary. "Intro" (5) gets one
                ' null, 5 + 1 + 4 = 10; "Verse1" (6) gets two, 6 + 2 + 4 = 12.
                If (Len(stCueDts.CueLabeled.Label) Mod 2) Then
                    CueLabelSize = Len(stCueDts.CueLabeled.Label) + 1 + 4
                Else
                    CueLabelSize = Len(stCueDts.CueLabeled.Label) + 2 + 4
                End If

                hCueLableSize = Marshal.AllocHGlobal(4)
                Marshal.WriteInt32(hCueLableSize, CueLabelSize)
                mmr = mmioWrite(m_pMMIOHandle, hCueLableSize, Len(CueLabelSize))
                Marshal.FreeHGlobal(hCueLableSize)

                hCueLabel = Marshal.AllocHGlobal(4)
                Marshal.WriteInt32(hCueLabel, stCueDts.CueLabeled.CueID)
                mmr = mmioWrite(m_pMMIOHandle, hCueLabel, Len(stCueDts.CueLabeled.CueID))
                Marshal.FreeHGlobal(hCueLabel)

                ' The nulls appended here must match the size computed above; the two branches
                ' work as a pair.
                If (Len(stCueDts.CueLabeled.Label) Mod 2) Then
                    stCueDts.CueLabeled.Label = stCueDts.CueLabeled.Label & vbNullChar
                    hLabel = Marshal.StringToHGlobalAnsi(stCueDts.CueLabeled.Label)
                    mmr = mmioWrite(m_pMMIOHandle, hLabel, Len(stCueDts.CueLabeled.Label))
                Else

                    stCueDts.CueLabeled.Label = stCueDts.CueLabeled.Label & vbNullChar & vbNullChar
                    hLabel = Marshal.StringToHGlobalAnsi(stCueDts.CueLabeled.Label)
                    mmr = mmioWrite(m_pMMIOHandle, hLabel, Len(stCueDts.CueLabeled.Label))

                End If
                Marshal.FreeHGlobal(hLabel)

            Next


            mmr = mmioAscend(m_pMMIOHandle, m_mmckinfoLabelRecord, 0)

            End If


        ' Closing the RIFF chunk last makes its size cover fmt, data and any cue and LIST chunks.
        mmr = mmioAscend(m_pMMIOHandle, m_mmckinfoRiffRecord, 0)

        If (mmr) Then
            mmioClose(m_pMMIOHandle, 0)
            m_nInternalError = InternalError.errFailedToAscendOutOfRiffChunck
            Exit Sub
        End If

        mmioClose(m_pMMIOHandle, 0)

    End Sub

#End Region

End Class
