''' <summary>
''' Shared module state. There is one copy of each field for the whole assembly, and any code in it
''' reads and writes them directly.
''' </summary>
Friend Module DevPrReg

    'Reg Name
    Public Property_VHW As String

    Public Property_VSW As String

    Public Property_VSN As String

    Public Property_VNM As String

    Public Property_MCd As Integer
    Public Property_MCl As Integer
    Public Property_MCh As Integer

    Public Property_TOl As Long          'Time out L
    Public Property_TOv As Long          'Time out V

    Public Property_TMl As Long          'Time out L
    Public Property_TMh As Long          'Time out H

    Public Property_TPl As Long


    Public Property_TCh As Integer

    ''' <summary>
    ''' Fixed at 1000 \ 4 = 250 by integer division. Unlike QSh it is a Const and cannot change at
    ''' run time.
    ''' </summary>
    Public Const Property_QSl As Integer = 1000 \ 4            'фиксируем 4 так как переход к 4 больший  1000/4=250  ms
    Public Property_QSh As Integer

    ''' <summary>
    ''' Short, so P1h and P1l are limited to -32768..32767.
    ''' </summary>
    Public Property_P1h As Short
    Public Property_P1l As Short
    Public Property_D1m As Integer

    'Reg
    Public Register_MC As Integer        'master clock
    Public Register_TS As Long            'tik schotchika raw data ot proixiditelya
    Public Register_RS As Byte             'regST standart

    Public IsRd_RS As Boolean


    'razriadi
    Public Const Register_RS_RISen As Byte = 0  '  Сброс синхронизации
    Public Const Register_RS_paral As Byte = 1  ' Парализовать ожидание
    Public Const Register_RS_roll As Byte = 2  '  Развертка


    Public Register_AP As Byte           'avtopoisk
    Public Register_AR As Byte           'avtorejim
    Public Register_RT As Byte           'REGister Triger
    ''' <summary>
    ''' 3 is binary 11, so an And with this keeps only the two lowest bits.
    ''' </summary>
    Public Const Register_RT_mask As Byte = 3  ' mask trigger

    Public Register_QS As Integer

    Public Register_TD As Long
    Public Register_TC As Integer
    Public Register_TA As Long
    Public Register_TW As Long

    Public Register_V1 As Integer
    Public Register_P1 As Short            ' upravlyai porog

    Public Register_S1 As Byte           ' vhod 1

    Public Register_O1 As Byte           ' otovestvl na vhod 1
    Public Const Register_O1_Ground As Byte = 0 ' zazemlyai
    Public Const Register_O1_Open As Byte = 1  'razomkni
    Public Const Register_O1_FilterH As Byte = 2 '  filtr v. chastot
    Public Const Register_O1_FilterL As Byte = 3 '  filtr nis. chastot


    Public Register_M1 As Byte           'all on dnevnoi all kanal
    Public Const Register_M1_double As Byte = 0 ' potrickniy
    Public Const Register_M1_mode As Byte = 1 ' modiannik potrickniy
    Public Const Register_M1_simple As Byte = 2

    Public Register_T1 As Byte           'zapolnaem kalb
    Public Const Register_T1_Rising As Byte = 5 'zapolnaem kalb frontom vzvodihai
    Public Const Register_T1_Falling As Byte = 4 'zapolnaem kalb frontom spadai
    Public Const Register_T1_RisHist As Byte = 2 'histereziz vzvod triger
    Public Const Register_T1_FalHist As Byte = 0 'histerezis spad triger
    Public Const Register_T1_TrigFilt As Byte = 6 'filtrovat tri os

    Public Register_G1 As Byte           'caety na amplitimnio1 osi
    Public Register_G2 As Byte           'caety na gorizont1 osi
    Public Const Register_Gx_color As Byte = 0 'cvetnaia setka
    Public Const Register_Gx_vector As Byte = 3 'vectornaia setka


    Public Const Register_Gx_varbrg As Byte = 4 'legenda na vnutrenney storone
    Public Const Register_Gx_invbrg As Byte = 5

    Public Const Register_Gx_enable As Byte = 7

    Public Register_Gs As Long
    ''' <summary>
    ''' These are powers of two one byte apart: 2^24, 2^16 and 2^8. Multiplying by one moves a value
    ''' up three, two or one bytes. Being Decimal, they turn arithmetic with a Long into Decimal
    ''' arithmetic.
    ''' </summary>
    Public Const Register_Gs_sbck As Decimal = 16777216
    Public Const Register_Gs_obck As Decimal = 65536
    Public Const Register_Gs_grid As Decimal = 256
    Public Register_L1 As Long          'all rx
    Public Register_L2 As Long          'all ry
    Public Register_Lt As Long          'all Transit

    ''' <summary>
    ''' VB bounds are upper indices, so each array holds 40 x 16 elements, indices 0..39 and 0..15.
    ''' </summary>
    Public Cache_TCh(39, 15) As Integer, Cache_QSh(39, 15) As Integer
    ''' <summary>
    ''' Each array has 33 elements, indices 0..32. Each value array is paired with the Boolean array
    ''' of the same bound that holds its hit flag.
    ''' </summary>
    Public Cache_P1h(32) As Short, CacheHit_P1h(32) As Boolean, Cache_P1l(32) As Short, CacheHit_P1l(32) As Boolean

End Module
