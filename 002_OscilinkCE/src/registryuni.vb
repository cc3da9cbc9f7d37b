Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices

''' <summary>
''' String settings kept in HKEY_CURRENT_USER\Software\PRITAREX\&lt;folder&gt;\&lt;section&gt;, one
''' named value per key, through the coredll registry functions.
''' </summary>
Module registryuni
    Public Enum RegDataTypes As Integer
        REG_NONE ' No type defined.
        REG_SZ              ' unicode NUL-terminated string.
        REG_EXPAND_SZ       ' unicode NUL-terminated string with embedded vars (%var_name%).
        REG_BINARY          ' Free form binary.
        REG_DWORD           ' 32-bit number.
        ''' <summary>
        ''' This member shares the value 4 with REG_DWORD, so the implicit numbering continues from
        ''' it: REG_DWORD_BIG_ENDIAN is 5 and REG_QWORD is 11. Inserting a member above shifts all
        ''' of these.
        ''' </summary>
        REG_DWORD_LITTLE_ENDIAN = REG_DWORD ' Same as REG_DWORD: 32-bit number.
        REG_DWORD_BIG_ENDIAN    ' Big Endian: 32-bit number.
        REG_LINK            ' unicode symbolic link
        REG_MULTI_SZ        ' unicode null-terminated strings (double null at the end).
        REG_RESOURCE_LIST   ' Reserved (resource lists in resource maps).
        REG_FULL_RESOURCE_DESCRIPTOR    ' Reserved (resource list in device maps).
        REG_RESOURCE_REQUIREMENTS_LIST  ' Reserved.
        REG_QWORD
    End Enum

    'Namespace: HKEY - Top level Registry Keys
    Public Enum HKEY_TYPE As Integer
        ''' <summary>
        ''' These hex literals are typed Integer, so they hold negative 32-bit values.
        ''' </summary>
        HKEY_CLASSES_ROOT = &H80000000
        HKEY_CURRENT_USER = &H80000001
        HKEY_LOCAL_MACHINE = &H80000002
        HKEY_USERS = &H80000003
        HKEY_PERFORMANCE_DATA = &H80000004
        HKEY_CURRENT_CONFIG = &H80000005
        HKEY_DYN_DATA = &H80000006
    End Enum

    ' Option used to create a key
    Public Enum RegRights As Integer
        [Delete] = 65536
        READ_CONTROL = 131072
        SYNCHRONIZE = 1048576
        WRITE_DAC = 262144
        WRITE_OWNER = 524288
        STANDARD_RIGHTS_ALL = STANDARD_RIGHTS_REQUIRED + SYNCHRONIZE
        STANDARD_RIGHTS_EXECUTE = READ_CONTROL
        STANDARD_RIGHTS_READ = READ_CONTROL
        ''' <summary>
        ''' 65536 + 131072 + 262144 + 524288 = 983040 (&amp;HF0000). Forward use of this member from
        ''' STANDARD_RIGHTS_ALL is allowed inside the enum.
        ''' </summary>
        STANDARD_RIGHTS_REQUIRED = [Delete] + READ_CONTROL + WRITE_DAC + WRITE_OWNER
        STANDARD_RIGHTS_WRITE = READ_CONTROL
        KEY_QUERY_VALUE = 1
        KEY_SET_VALUE = 2
        KEY_CREATE_SUB_KEY = 4
        KEY_ENUMERATE_SUB_KEYS = 8
        KEY_NOTIFY = 16
        KEY_CREATE_LINK = 32
        ''' <summary>
        ''' 1 + 8 + 16 + 131072 = 131097 (&amp;H20019).
        ''' </summary>
        KEY_READ = KEY_QUERY_VALUE + KEY_ENUMERATE_SUB_KEYS + KEY_NOTIFY + STANDARD_RIGHTS_READ
        ''' <summary>
        ''' 2 + 4 + 131072 = 131078 (&amp;H20006), which is the right RegSetKeyValue asks for.
        ''' </summary>
        KEY_WRITE = KEY_SET_VALUE + KEY_CREATE_SUB_KEY + STANDARD_RIGHTS_WRITE
        KEY_ALL_ACCESS = KEY_QUERY_VALUE + KEY_SET_VALUE + KEY_CREATE_SUB_KEY _
          + KEY_ENUMERATE_SUB_KEYS + KEY_NOTIFY + KEY_CREATE_LINK + STANDARD_RIGHTS_REQUIRED
        KEY_EXECUTE = KEY_READ
    End Enum

    Public Const SYNCHRONIZE As Integer = 1048576
    Public Const KEY_NOTIFY As Short = 16
    Public Const READ_CONTROL As Integer = 131072
    Public Const STANDARD_RIGHTS_READ As Integer = READ_CONTROL
    Public Const KEY_QUERY_VALUE As Short = 1
    Public Const KEY_ENUMERATE_SUB_KEYS As Short = 8

    Public Const KEY_SET_VALUE As Short = 2
    Public Const ERROR_FILE_NOT_FOUND As Short = 2
    Public Const ERROR_SUCCESS As Short = 0
    Public Const REG_OPTION_NON_VOLATILE As Short = 0
    Public Const REG_SZ As Short = 1
    '--- for RegopenKeyEx

    Private Const ERROR_BADDB As Short = 1
    Private Const ERROR_BADKEY As Short = 2
    Private Const ERROR_CANTOPEN As Short = 3
    Private Const ERROR_CANTREAD As Short = 4
    Private Const ERROR_CANTWRITE As Short = 5
    Private Const ERROR_OUTOFMEMORY As Short = 6
    Private Const ERROR_INVALID_PARAMETER As Short = 7
    Private Const ERROR_ACCESS_DENIED As Short = 8
    Private Const ERROR_MORE_DATA As Short = 234
    Private Const ERROR_NO_MORE_ITEMS As Short = 259

    Public Enum KeyTypeENUM As Integer
        ktKey = 0
        ktValue = 1
    End Enum

    '--- for registry access windows apis

    Private Declare Function RegOpenKeyEx Lib "Coredll" _
        Alias "RegOpenKeyExW" _
        (ByVal hKey As Integer, _
        ByVal lpSubKey As String, _
        ByVal ulOptions As Integer, _
        ByVal samDesired As Integer, _
        ByRef phkResult As Integer) As Integer

    ' if you are calling this function in C++, then you 
    ' can send in buffers for large results, not so
    ' in VB but here is the proper declaration
    ' to use char instead of string, you need
    ' to allocate the space first, Strings in VB are
    ' too smart to use with registry calls

    Private Declare Function RegQueryValueEx Lib "Coredll" _
        Alias "RegQueryValueExW" _
        (ByVal hKey As Integer, _
        ByVal lpValueName As String, _
        ByVal lpReserved As Integer, _
        ByRef lpType As Integer, _
        ByVal lpData As String, _
        ByRef lpcbData As Integer) As Integer

    Private Declare Function RegCloseKey Lib "Coredll" _
       (ByVal hKey As Integer) As Integer

    Private Declare Function RegCreateKeyEx Lib "Coredll" _
        Alias "RegCreateKeyExW" _
        (ByVal hKey As Integer, _
        ByVal lpSubKey As String, _
        ByVal Reserved As Integer, _
        ByVal lpClass As String, _
        ByVal dwOptions As Integer, _
        ByVal samDesired As Integer, _
        ByRef lpSecurityAttributes As Integer, _
        ByRef phkResult As Integer, _
        ByRef lpdwDisposition As Integer) As Integer

    Private Declare Function RegSetValueEx Lib "Coredll" _
        Alias "RegSetValueExW" _
        (ByVal hKey As Integer, _
        ByVal lpValueName As String, _
        ByVal Reserved As Integer, _
        ByVal dwType As Integer, _
        ByVal lpData As String, _
        ByVal cbData As Integer) As Integer

    Private Declare Function RegDeleteKeyEx Lib "Coredll" _
       Alias "RegDeleteKeyExW" _
       (ByVal hKey As Integer, _
       ByVal lpSubKey As String) As Integer

    ''' <summary>
    ''' Bytes per UTF-16 character for the W calls, e.g. a one-character value gives cbData 2.
    ''' </summary>
    Private Const BytesPerChar As Integer = 2
    Private Const Company As String = "PRITAREX"
    Private Const SWregPathStart As String = "Software\"

    Private Enum RegFileLineTypes As Integer
        lineInvalid = 0
        lineString = REG_SZ
        lineDWord = RegDataTypes.REG_DWORD
        lineHex = RegDataTypes.REG_BINARY
        lineMultiString = RegDataTypes.REG_MULTI_SZ
        lineExpandedString = RegDataTypes.REG_EXPAND_SZ
        lineQWord = RegDataTypes.REG_QWORD
        lineKey = HKEY_TYPE.HKEY_CLASSES_ROOT
    End Enum

    ''' <summary>
    ''' Third path part after Software\PRITAREX.
    ''' </summary>
    Public RegistryFolder As String = "Pocket Welvovia"
    Private Const RegHkey As HKEY_TYPE = HKEY_TYPE.HKEY_CURRENT_USER

    ''' <summary>
    ''' Example: GetSetting(RegistryFolder, "HideQuestWin", tag, d) reads value tag from
    ''' Software\PRITAREX\Pocket Welvovia\HideQuestWin. Returns d when the value is missing, is not
    ''' REG_SZ, or any error occurs.
    ''' </summary>
    Public Function GetSetting(ByVal regFolder As String, ByVal regSection As String, _
                                      ByVal regKey As String, ByVal regDefValue As String) As String

        Return RegGetKeyValue(RegHkey, SWregPathStart + Company + "\" + regFolder + "\" + regSection, _
                              regKey, regDefValue)
    End Function

    Private Function RegGetKeyValue(ByRef KeyRoot As HKEY_TYPE, _
            ByRef KeyName As String, ByRef ValueName As String, _
            Optional ByRef DefaultValue As String = "") As String

        ' Any runtime error returns DefaultValue instead of propagating.
        On Error GoTo LoadValue_Error
        Dim rc As Integer
        Dim hKey As Integer
        Dim bValueSize As Integer
        Dim lValueType As Integer
        Dim sValue As String = ""

        ' open the specified key
        rc = RegOpenKeyEx(KeyRoot, KeyName, 0, KEY_QUERY_VALUE, hKey)
        If rc = ERROR_SUCCESS Then
            ' and read the size of the variable 
            rc = RegQueryValueEx(hKey, ValueName, 0, lValueType, "0", bValueSize)
            ' For non-string types sValue stays empty, so the check below returns DefaultValue.
            If lValueType = REG_SZ Then
                ' with strings we need to know how large a
                ' buffer we need to hold the result.
                ' since we don't intially know, we
                ' call like this with a null string
                ' then it places the number
                ' of bytes required in the bvaluesize
                ' then we actually make the call to read the string
                sValue = Space(bValueSize)
                rc = RegQueryValueEx(hKey, ValueName, 0, 0, sValue, bValueSize)
                ' The buffer holds a character per byte, so the text ends at its NUL.
                If InStr(sValue, Chr(0)) > 0 Then sValue = Left(sValue, InStr(sValue, Chr(0)))
            End If
            ' Closed only when the open succeeded.
            RegCloseKey(hKey)
        End If
        ' One or two spaces count as empty, matching the single space written for empty input, so
        ' such values read back as DefaultValue.
        If rc = ERROR_SUCCESS And Len(sValue) > 0 And sValue <> " " And sValue <> "  " Then
            'For a String, the return includes a trailing ZERO which we must strip off
            If Asc(Right(sValue, 1)) = 0 Then
                RegGetKeyValue = Left(sValue, Len(sValue) - 1)
            Else
                RegGetKeyValue = sValue
            End If
        Else
            RegGetKeyValue = DefaultValue
        End If
        Exit Function
LoadValue_Error:
        RegGetKeyValue = DefaultValue
    End Function

    ''' <summary>
    ''' Creates any missing keys on the path. Unlike GetSetting, a failure raises an error to the
    ''' caller.
    ''' </summary>
    Public Sub SaveSetting(ByVal regFolder As String, ByVal regSection As String, _
                                  ByVal regKey As String, ByVal regValue As String)
        RegSetKeyValue(RegHkey, SWregPathStart + Company + "\" + regFolder + "\" + regSection, _
                              regKey, regValue)
    End Sub

    ''' <summary>
    ''' Deletes Software\PRITAREX\regFolder with all its sections, so every GetSetting in it returns
    ''' its default again. A folder that does not exist is left as it is.
    ''' </summary>
    Public Sub DeleteSettings(ByVal regFolder As String)
        RegDeleteKeyEx(RegHkey, SWregPathStart + Company + "\" + regFolder)
    End Sub

    Private Sub RegSetKeyValue(ByRef KeyRoot As HKEY_TYPE, _
            ByRef KeyName As String, ByRef ValueName As String, ByRef ValueData As String)
        'save registry value in current user hkey
        Dim rc As Integer
        Dim hKey As Integer
        Dim lDisposition As Integer
        Dim sValue As String
        Dim lValueLength As Integer

        ' open a registry key 
        rc = RegCreateKeyEx(KeyRoot, KeyName, 0, _
            "", 0, RegRights.KEY_WRITE, 0, hKey, lDisposition)
        ' the value must be null terminated, 
        ' setting the value here - then 
        ' the null byte is set automatically
        If rc = ERROR_SUCCESS Then
            ' Leading spaces are dropped. Empty input is stored as one space so a value is still
            ' written; it reads back as the default.
            sValue = LTrim(ValueData)
            If Len(sValue) = 0 Then sValue = " "
            lValueLength = (Len(sValue) + 1) * BytesPerChar
            rc = RegSetValueEx(hKey, ValueName, _
                                  0, REG_SZ, sValue, lValueLength)
            RegCloseKey(hKey)
        End If
        ' rc comes from RegSetValueEx when the key opened, otherwise from RegCreateKeyEx.
        If rc <> ERROR_SUCCESS Then
            Err.Raise(vbObjectError, _
                      "RegSetKeyValue", _
                      "Error " & rc & ", Line " & Erl)
        End If
    End Sub

    ''' <summary>
    ''' True when the text contains "1" anywhere or "true" in any case, e.g. "10" or "TRUE". Empty
    ''' text gives False.
    ''' </summary>
    Public Function BoolFromReg(ByVal regdata As String) As Boolean
        Return (InStr(regdata, "1") > 0 Or InStr(regdata, "true", CompareMethod.Text) > 0)
    End Function


    Private Sub SetPerfCounters(ByVal perfOn As Boolean)
        ' turn performance counters on/off
        '    HKEY_LOCAL_MACHINE
        '    [SOFTWARE\Microsoft\.NETCompactFramework\PerfMonitor]
        '    "PerfMonitorEnable"=dword:00000001
        '    "NLVPerfMonitorEnable"=dword:00000001
        Dim regPath As String = HKEY_TYPE.HKEY_LOCAL_MACHINE.ToString & "\" & _
            "SOFTWARE\\Microsoft\\.NETCompactFramework\\PerfMonitor"
        Dim perfVal As Integer
        If perfOn Then
            perfVal = &H1
        Else
            perfVal = &H0
        End If
        Try
            If perfOn Then
            Else
            End If
        Catch ex As Exception
            ' perf counter regkey should be there...
        End Try
    End Sub

End Module
