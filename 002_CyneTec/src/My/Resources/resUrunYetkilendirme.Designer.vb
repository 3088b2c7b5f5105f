Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class resUrunYetkilendirme
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("CyneTec.resUrunYetkilendirme", GetType(resUrunYetkilendirme).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property _101_100() As String
            Get
                Return ResourceManager.GetString("101.100", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_101() As String
            Get
                Return ResourceManager.GetString("101.100.101", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_102() As String
            Get
                Return ResourceManager.GetString("101.100.102", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_103() As String
            Get
                Return ResourceManager.GetString("101.100.103", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_104() As String
            Get
                Return ResourceManager.GetString("101.100.104", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_105() As String
            Get
                Return ResourceManager.GetString("101.100.105", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_106() As String
            Get
                Return ResourceManager.GetString("101.100.106", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_107() As String
            Get
                Return ResourceManager.GetString("101.100.107", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_108() As String
            Get
                Return ResourceManager.GetString("101.100.108", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_109() As String
            Get
                Return ResourceManager.GetString("101.100.109", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_110() As String
            Get
                Return ResourceManager.GetString("101.100.110", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_111() As String
            Get
                Return ResourceManager.GetString("101.100.111", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_112() As String
            Get
                Return ResourceManager.GetString("101.100.112", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_113() As String
            Get
                Return ResourceManager.GetString("101.100.113", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_114() As String
            Get
                Return ResourceManager.GetString("101.100.114", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_115() As String
            Get
                Return ResourceManager.GetString("101.100.115", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_116() As String
            Get
                Return ResourceManager.GetString("101.100.116", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_117() As String
            Get
                Return ResourceManager.GetString("101.100.117", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_118() As String
            Get
                Return ResourceManager.GetString("101.100.118", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_119() As String
            Get
                Return ResourceManager.GetString("101.100.119", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_100_120() As String
            Get
                Return ResourceManager.GetString("101.100.120", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_1000() As String
            Get
                Return ResourceManager.GetString("101.1000", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_1000_1001() As String
            Get
                Return ResourceManager.GetString("101.1000.1001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_1100() As String
            Get
                Return ResourceManager.GetString("101.1100", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200() As String
            Get
                Return ResourceManager.GetString("101.200", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200_201() As String
            Get
                Return ResourceManager.GetString("101.200.201", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200_202() As String
            Get
                Return ResourceManager.GetString("101.200.202", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200_203() As String
            Get
                Return ResourceManager.GetString("101.200.203", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200_204() As String
            Get
                Return ResourceManager.GetString("101.200.204", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200_205() As String
            Get
                Return ResourceManager.GetString("101.200.205", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200_206() As String
            Get
                Return ResourceManager.GetString("101.200.206", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200_207() As String
            Get
                Return ResourceManager.GetString("101.200.207", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200_208() As String
            Get
                Return ResourceManager.GetString("101.200.208", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200_209() As String
            Get
                Return ResourceManager.GetString("101.200.209", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200_210() As String
            Get
                Return ResourceManager.GetString("101.200.210", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200_211() As String
            Get
                Return ResourceManager.GetString("101.200.211", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200_212() As String
            Get
                Return ResourceManager.GetString("101.200.212", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200_213() As String
            Get
                Return ResourceManager.GetString("101.200.213", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200_214() As String
            Get
                Return ResourceManager.GetString("101.200.214", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200_215() As String
            Get
                Return ResourceManager.GetString("101.200.215", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200_216() As String
            Get
                Return ResourceManager.GetString("101.200.216", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200_217() As String
            Get
                Return ResourceManager.GetString("101.200.217", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200_218() As String
            Get
                Return ResourceManager.GetString("101.200.218", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_200_219() As String
            Get
                Return ResourceManager.GetString("101.200.219", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_300() As String
            Get
                Return ResourceManager.GetString("101.300", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_300_301() As String
            Get
                Return ResourceManager.GetString("101.300.301", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_300_302() As String
            Get
                Return ResourceManager.GetString("101.300.302", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_300_303() As String
            Get
                Return ResourceManager.GetString("101.300.303", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_300_351() As String
            Get
                Return ResourceManager.GetString("101.300.351", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_400() As String
            Get
                Return ResourceManager.GetString("101.400", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_400_401() As String
            Get
                Return ResourceManager.GetString("101.400.401", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_400_402() As String
            Get
                Return ResourceManager.GetString("101.400.402", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_500() As String
            Get
                Return ResourceManager.GetString("101.500", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_500_501() As String
            Get
                Return ResourceManager.GetString("101.500.501", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_600() As String
            Get
                Return ResourceManager.GetString("101.600", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_700() As String
            Get
                Return ResourceManager.GetString("101.700", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_700_701() As String
            Get
                Return ResourceManager.GetString("101.700.701", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_800() As String
            Get
                Return ResourceManager.GetString("101.800", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_800_801() As String
            Get
                Return ResourceManager.GetString("101.800.801", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_800_802() As String
            Get
                Return ResourceManager.GetString("101.800.802", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_800_803() As String
            Get
                Return ResourceManager.GetString("101.800.803", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_800_804() As String
            Get
                Return ResourceManager.GetString("101.800.804", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_800_805() As String
            Get
                Return ResourceManager.GetString("101.800.805", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_900() As String
            Get
                Return ResourceManager.GetString("101.900", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_900_901() As String
            Get
                Return ResourceManager.GetString("101.900.901", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_900_902() As String
            Get
                Return ResourceManager.GetString("101.900.902", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _101_900_903() As String
            Get
                Return ResourceManager.GetString("101.900.903", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100() As String
            Get
                Return ResourceManager.GetString("102.100", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_101() As String
            Get
                Return ResourceManager.GetString("102.100.101", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_102() As String
            Get
                Return ResourceManager.GetString("102.100.102", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_103() As String
            Get
                Return ResourceManager.GetString("102.100.103", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_104() As String
            Get
                Return ResourceManager.GetString("102.100.104", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_105() As String
            Get
                Return ResourceManager.GetString("102.100.105", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_106() As String
            Get
                Return ResourceManager.GetString("102.100.106", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_107() As String
            Get
                Return ResourceManager.GetString("102.100.107", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_108() As String
            Get
                Return ResourceManager.GetString("102.100.108", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_109() As String
            Get
                Return ResourceManager.GetString("102.100.109", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_110() As String
            Get
                Return ResourceManager.GetString("102.100.110", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_111() As String
            Get
                Return ResourceManager.GetString("102.100.111", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_112() As String
            Get
                Return ResourceManager.GetString("102.100.112", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_113() As String
            Get
                Return ResourceManager.GetString("102.100.113", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_114() As String
            Get
                Return ResourceManager.GetString("102.100.114", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_115() As String
            Get
                Return ResourceManager.GetString("102.100.115", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_116() As String
            Get
                Return ResourceManager.GetString("102.100.116", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_117() As String
            Get
                Return ResourceManager.GetString("102.100.117", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_118() As String
            Get
                Return ResourceManager.GetString("102.100.118", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_119() As String
            Get
                Return ResourceManager.GetString("102.100.119", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_100_120() As String
            Get
                Return ResourceManager.GetString("102.100.120", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_1000() As String
            Get
                Return ResourceManager.GetString("102.1000", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_1000_1001() As String
            Get
                Return ResourceManager.GetString("102.1000.1001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_1100() As String
            Get
                Return ResourceManager.GetString("102.1100", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200() As String
            Get
                Return ResourceManager.GetString("102.200", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200_201() As String
            Get
                Return ResourceManager.GetString("102.200.201", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200_202() As String
            Get
                Return ResourceManager.GetString("102.200.202", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200_203() As String
            Get
                Return ResourceManager.GetString("102.200.203", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200_204() As String
            Get
                Return ResourceManager.GetString("102.200.204", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200_205() As String
            Get
                Return ResourceManager.GetString("102.200.205", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200_206() As String
            Get
                Return ResourceManager.GetString("102.200.206", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200_207() As String
            Get
                Return ResourceManager.GetString("102.200.207", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200_208() As String
            Get
                Return ResourceManager.GetString("102.200.208", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200_209() As String
            Get
                Return ResourceManager.GetString("102.200.209", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200_210() As String
            Get
                Return ResourceManager.GetString("102.200.210", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200_211() As String
            Get
                Return ResourceManager.GetString("102.200.211", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200_212() As String
            Get
                Return ResourceManager.GetString("102.200.212", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200_213() As String
            Get
                Return ResourceManager.GetString("102.200.213", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200_214() As String
            Get
                Return ResourceManager.GetString("102.200.214", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200_215() As String
            Get
                Return ResourceManager.GetString("102.200.215", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200_216() As String
            Get
                Return ResourceManager.GetString("102.200.216", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200_217() As String
            Get
                Return ResourceManager.GetString("102.200.217", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200_218() As String
            Get
                Return ResourceManager.GetString("102.200.218", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_200_219() As String
            Get
                Return ResourceManager.GetString("102.200.219", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_300() As String
            Get
                Return ResourceManager.GetString("102.300", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_300_301() As String
            Get
                Return ResourceManager.GetString("102.300.301", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_300_302() As String
            Get
                Return ResourceManager.GetString("102.300.302", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_300_303() As String
            Get
                Return ResourceManager.GetString("102.300.303", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_300_351() As String
            Get
                Return ResourceManager.GetString("102.300.351", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_400() As String
            Get
                Return ResourceManager.GetString("102.400", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_400_401() As String
            Get
                Return ResourceManager.GetString("102.400.401", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_400_402() As String
            Get
                Return ResourceManager.GetString("102.400.402", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_500() As String
            Get
                Return ResourceManager.GetString("102.500", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_500_501() As String
            Get
                Return ResourceManager.GetString("102.500.501", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_600() As String
            Get
                Return ResourceManager.GetString("102.600", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_700() As String
            Get
                Return ResourceManager.GetString("102.700", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_700_701() As String
            Get
                Return ResourceManager.GetString("102.700.701", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_800() As String
            Get
                Return ResourceManager.GetString("102.800", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_800_801() As String
            Get
                Return ResourceManager.GetString("102.800.801", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_800_802() As String
            Get
                Return ResourceManager.GetString("102.800.802", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_800_803() As String
            Get
                Return ResourceManager.GetString("102.800.803", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_800_804() As String
            Get
                Return ResourceManager.GetString("102.800.804", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_800_805() As String
            Get
                Return ResourceManager.GetString("102.800.805", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_900() As String
            Get
                Return ResourceManager.GetString("102.900", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_900_901() As String
            Get
                Return ResourceManager.GetString("102.900.901", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_900_902() As String
            Get
                Return ResourceManager.GetString("102.900.902", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _102_900_903() As String
            Get
                Return ResourceManager.GetString("102.900.903", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
