Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)
        
#Region "Funktion zum automatischen Speichern von My.Settings"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property GradientenEingabeBevorzugen() As Boolean
            Get
                Return CType(Me("GradientenEingabeBevorzugen"),Boolean)
            End Get
            Set
                Me("GradientenEingabeBevorzugen") = value
            End Set
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Materials Crc="""">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Info ID=""3"" Modified=""2008-10-23T09:19:12+02:00"" Created=""2008-08-25T18:28:41+02:00"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">1.7325</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">1.7325</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">1.7325</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">1.7325</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">1.7325</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">1.7325</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">1.7325</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">1.7325</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">1.7325</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">1.7325</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">25MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">25MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">25MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">25MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">25MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">25MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">25MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">25MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">25MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">25MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Internals />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Rates C=""0.25"" Si=""0.28"" Mn=""0.76"" P=""0.03"" S=""0"" Cr=""0.48"" Mo=""0.44"" Ni=""0"" V=""0"" Al=""0"" Cu=""0"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Info ID=""4"" Modified=""2009-09-11T10:52:18+02:00"" Created=""2009-09-11T10:49:16+02:00"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">18CrNiMo7-6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">18CrNiMo7-6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">18CrNiMo7-6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">18CrNiMo7-6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">18CrNiMo7-6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">18CrNiMo7-6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">18CrNiMo7-6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">18CrNiMo7-6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">18CrNiMo7-6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">18CrNiMo7-6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Internals />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Rates C=""0.18"" Si=""0.35"" Mn=""0.7"" P=""0.035"" S=""0.035"" Cr=""1.65"" Mo=""0.3"" Ni=""1.55"" V=""0"" Al=""0"" Cu=""0"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Info ID=""5"" Modified=""2009-09-15T15:56:23+02:00"" Created=""2009-09-15T15:54:28+02:00"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">14NiCr10</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">14NiCr10</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">14NiCr10</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">14NiCr10</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">14NiCr10</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">14NiCr10</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">14NiCr10</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">14NiCr10</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">14NiCr10</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">14NiCr10</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Internals />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Rates C=""0.14"" Si=""0.25"" Mn=""0.55"" P=""0"" S=""0"" Cr=""0.75"" Mo=""0"" Ni=""2.5"" V=""0"" Al=""0"" Cu=""0"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Info ID=""6"" Modified=""2009-09-15T16:00:58+02:00"" Created=""2009-09-15T15:58:56+02:00"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">1.5732</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">14NiCr14</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">14NiCr14</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">14NiCr14</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">14NiCr14</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">14NiCr14</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">14NiCr14</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">14NiCr14</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">14NiCr14</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">14NiCr14</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">14NiCr14</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Internals />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Rates C=""0.14"" Si=""0.4"" Mn=""0.55"" P=""0"" S=""0"" Cr=""0.75"" Mo=""0"" Ni=""3.25"" V=""0"" Al=""0"" Cu=""0"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Info ID=""7"" Modified=""2009-09-15T16:04:02+02:00"" Created=""2009-09-15T16:02:57+02:00"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">1.7015</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">1.7015</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">1.7015</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">1.7015</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">1.7015</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">1.7015</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">1.7015</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">1.7015</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">1.7015</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">1.7015</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">15Cr3</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">15Cr3</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">15Cr3</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">15Cr3</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">15Cr3</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">15Cr3</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">15Cr3</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">15Cr3</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">15Cr3</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">15Cr3</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Internals />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Rates C=""0.15"" Si=""0.37"" Mn=""0.5"" P=""0"" S=""0"" Cr=""0.55"" Mo=""0"" Ni=""0"" V=""0"" Al=""0"" Cu=""0"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Info ID=""8"" Modified=""2009-09-15T16:05:26+02:00"" Created=""2009-09-15T16:04:15+02:00"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">1.5919</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">1.5919</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">1.5919</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">1.5919</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">1.5919</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">1.5919</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">1.5919</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">1.5919</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">1.5919</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">1.5919</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">15CrNi6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">15CrNi6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">15CrNi6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">15CrNi6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">15CrNi6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">15CrNi6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">15CrNi6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">15CrNi6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">15CrNi6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">15CrNi6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Internals />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Rates C=""0.15"" Si=""0.4"" Mn=""0.5"" P=""0"" S=""0"" Cr=""1.55"" Mo=""0"" Ni=""1.55"" V=""0"" Al=""0"" Cu=""0"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Info ID=""9"" Modified=""2009-09-15T16:06:55+02:00"" Created=""2009-09-15T16:05:56+02:00"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">1.7131</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">1.7131</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">1.7131</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">1.7131</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">1.7131</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">1.7131</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">1.7131</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">1.7131</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">1.7131</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">1.7131</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">16MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">16MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">16MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">16MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">16MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">16MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">16MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">16MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">16MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">16MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Internals />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Rates C=""0.16"" Si=""0.4"" Mn=""1.15"" P=""0"" S=""0"" Cr=""0.95"" Mo=""0"" Ni=""0"" V=""0"" Al=""0"" Cu=""0"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Info ID=""10"" Modified=""2009-09-15T16:08:08+02:00"" Created=""2009-09-15T16:07:05+02:00"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">1.7139</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">1.7139</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">1.7139</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">1.7139</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">1.7139</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">1.7139</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">1.7139</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">1.7139</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">1.7139</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">1.7139</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">16MnCrS15</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">16MnCrS15</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">16MnCrS15</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">16MnCrS15</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">16MnCrS15</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">16MnCrS15</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">16MnCrS15</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">16MnCrS15</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">16MnCrS15</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">16MnCrS15</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Internals />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Rates C=""0.16"" Si=""0.4"" Mn=""1.15"" P=""0"" S=""0"" Cr=""0.95"" Mo=""0"" Ni=""0"" V=""0"" Al=""0"" Cu=""0"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Info ID=""11"" Modified=""2009-09-15T16:09:24+02:00"" Created=""2009-09-15T16:08:16+02:00"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">1.6587</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">17CrNiMo6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">17CrNiMo6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">17CrNiMo6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">17CrNiMo6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">17CrNiMo6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">17CrNiMo6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">17CrNiMo6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">17CrNiMo6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">17CrNiMo6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">17CrNiMo6</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Internals />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Rates C=""0.17"" Si=""0.4"" Mn=""0.5"" P=""0"" S=""0"" Cr=""1.55"" Mo=""0.6"" Ni=""0.3"" V=""0"" Al=""0"" Cu=""0"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Info ID=""12"" Modified=""2009-09-15T16:10:29+02:00"" Created=""2009-09-15T16:09:31+02:00"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">1.5920</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">1.5920</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">1.5920</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">1.5920</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">1.5920</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">1.5920</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">1.5920</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">1.5920</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">1.5920</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">1.5920</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">18CrNi8</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">18CrNi8</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">18CrNi8</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">18CrNi8</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">18CrNi8</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">18CrNi8</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">18CrNi8</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">18CrNi8</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">18CrNi8</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">18CrNi8</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Internals />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Rates C=""0.18"" Si=""0.27"" Mn=""0.5"" P=""0"" S=""0"" Cr=""1.95"" Mo=""0"" Ni=""1.95"" V=""0"" Al=""0"" Cu=""0"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Info ID=""13"" Modified=""2009-09-15T16:11:36+02:00"" Created=""2009-09-15T16:10:37+02:00"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">1.7264</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">1.7264</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">1.7264</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">1.7264</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">1.7264</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">1.7264</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">1.7264</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">1.7264</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">1.7264</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">1.7264</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">20CrMo5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">20CrMo5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">20CrMo5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">20CrMo5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">20CrMo5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">20CrMo5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">20CrMo5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">20CrMo5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">20CrMo5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">20CrMo5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Internals />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Rates C=""0.2"" Si=""0.25"" Mn=""1.05"" P=""0"" S=""0"" Cr=""1.25"" Mo=""0.25"" Ni=""0"" V=""0"" Al=""0"" Cu=""0"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Info ID=""14"" Modified=""2009-09-15T16:13:32+02:00"" Created=""2009-09-15T16:12:30+02:00"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">1.7147</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">1.7147</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">1.7147</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">1.7147</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">1.7147</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">1.7147</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">1.7147</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">1.7147</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">1.7147</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">1.7147</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">20MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">20MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">20MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">20MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">20MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">20MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">20MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">20MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">20MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">20MnCr5</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Internals />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Rates C=""0.2"" Si=""0.4"" Mn=""1.25"" P=""0"" S=""0"" Cr=""1.15"" Mo=""0"" Ni=""0"" V=""0"" Al=""0"" Cu=""0"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Info ID=""15"" Modified=""2009-09-15T16:14:33+02:00"" Created=""2009-09-15T16:13:39+02:00"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">1.7321</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">1.7321</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">1.7321</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">1.7321</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">1.7321</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">1.7321</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">1.7321</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">1.7321</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">1.7321</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">1.7321</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Norms>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""deu"">20MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""chs"">20MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""eng"">20MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""csy"">20MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""esn"">20MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""fra"">20MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""ita"">20MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nld"">20MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""nor"">20MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <Text SprachID=""rus"">20MoCr4</Text>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Names>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Internals />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Rates C=""0.2"" Si=""0.4"" Mn=""0.85"" P=""0"" S=""0"" Cr=""0.45"" Mo=""0.45"" Ni=""0"" V=""0"" Al=""0"" Cu=""0"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </Material>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "</Materials>")>  _
        Public ReadOnly Property MaterialStandard() As String
            Get
                Return CType(Me("MaterialStandard"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Recipe Crc="""" Version=""1.5"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <NumOfSeg Max=""201"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <NumOfLoops Act=""0"" Max=""0"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <NumOfSetpVal Act=""26"" Max=""40"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <NumOfTracks Act=""8"" Max=""64"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <NumOfSteps Act=""9"" Max=""50"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <NumOfUserdataSets Max=""50"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <NumOfAxis Act=""1"" Max=""1"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <MaxTime Segment=""359999"" Recipe=""35999999"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <Characters NameLength=""32"" Set=""ISO-8859-1"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <SetValues>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Default Axis=""1"" Dimension="""" Min=""0"" Max=""2"" Format=""128"" Jump=""0"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <SetValue No=""1"" Name=""Temperatur"" Min=""-200"" Max=""1200"" SetvalueID=""30031"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <SetValue No=""2"" Name=""C-Pegel"" Format=""130"" Jump=""1"" SetvalueID=""30032"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <SetValue No=""3"" Name=""Russgrenze"" Min=""50"" Max=""100"" SetvalueID=""30033"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <SetValue No=""4"" Name=""% von AT"" Min=""70"" Max=""100"" Format=""129"" SetvalueID=""30035"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <SetValue No=""5"" Name=""Rand C"" Format=""130"" SetvalueID=""30036"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <SetValue No=""6"" Name=""CO"" Max=""100"" SetvalueID=""30038"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <SetValue No=""7"" Name=""H2"" Max=""100"" SetvalueID=""30037"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <SetValue No=""8"" Name=""Aufkohlzeit%"" Max=""100"" Format=""129"" SetvalueID=""30039"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </SetValues>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <Tracks>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Default Axis=""1"" On=""Ein"" Off=""Aus"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""1"" Name=""C-Pegel Manuell"" Locks=""2-4"" TrackID=""30041"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""2"" Name=""Rand-C"" Locks=""1,3-4"" TrackID=""30042"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""3"" Name=""Rußgrenze"" Locks=""1,2,4"" TrackID=""30043"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""4"" Name=""AUTO-Diff"" Locks=""1-3"" TrackID=""30044"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""5"" Name=""Abschnittszeit"" Locks=""6-8"" TrackID=""30047"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""6"" Name=""% von AT"" Locks=""5,7,8"" TrackID=""30046"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""7"" Name=""Aufkohlungszeit."" Locks=""5,6,8"" TrackID=""30048"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""8"" Name=""Härteverlauf"" Locks=""5-7"" TrackID=""30049"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""9"" Name=""Absaugung ein"" TrackID=""30084"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""10"" Name=""Abschnittszeit-Offset"" TrackID=""30085"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""11"" Name=""C-Pegel Markierung"" TrackID=""30086"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""12"" Name=""Mcp Ap"" TrackID=""30088"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""13"" Name=""Mcp Steuerung"" TrackID=""30089"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""14"" Name=""McPos 1 und 2"" TrackID=""30090"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""15"" Name=""Uhr aus"" TrackID=""30091"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""16"" Name=""Uhr ein"" TrackID=""30092"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </Tracks>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <UserDataSets>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""1"" Name=""Aufkohlungstiefe"" Min=""0.3"" Max=""8"" Format=""130"" Dimension="""" ValueTypeID=""30023"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""2"" Name=""Legierungsfaktor"" Min=""0.5"" Max=""1.5"" Format=""131"" Dimension="""" ValueTypeID=""30017"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""3"" Name=""Karbidgrenze"" Min=""0"" Max=""100"" Format=""129"" Dimension="""" ValueTypeID=""30018"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""4"" Name=""Durchmesser"" Min=""10"" Max=""300"" Format=""129"" Dimension="""" ValueTypeID=""30020"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""5"" Name=""Korngröße"" Min=""2"" Max=""8"" Format=""128"" Dimension="""" ValueTypeID=""30024"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""6"" Name=""Grenzhärte"" Min=""400"" Max=""700"" Format=""128"" Dimension="""" ValueTypeID=""30027"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""7"" Name=""Abschreckintensi"" Min=""0.01"" Max=""2"" Format=""131"" Dimension="""" ValueTypeID=""30028"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""8"" Name=""C"" Min=""0"" Max=""5"" Format=""131"" Dimension="""" ValueTypeID=""30004"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""9"" Name=""Si"" Min=""0"" Max=""1.4"" Format=""131"" Dimension="""" ValueTypeID=""30005"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""10"" Name=""Mn"" Min=""0"" Max=""1.8"" Format=""131"" Dimension="""" ValueTypeID=""30006"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""11"" Name=""P"" Min=""0"" Max=""0.05"" Format=""131"" Dimension="""" ValueTypeID=""30007"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""12"" Name=""S"" Min=""0"" Max=""0.1"" Format=""131"" Dimension="""" ValueTypeID=""30008"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""13"" Name=""Cr"" Min=""0"" Max=""2.1"" Format=""131"" Dimension="""" ValueTypeID=""30009"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""14"" Name=""Mo"" Min=""0"" Max=""0.6"" Format=""131"" Dimension="""" ValueTypeID=""30010"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""15"" Name=""Ni"" Min=""0"" Max=""5"" Format=""131"" Dimension="""" ValueTypeID=""30011"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""16"" Name=""V"" Min=""0"" Max=""0.2"" Format=""131"" Dimension="""" ValueTypeID=""30012"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""17"" Name=""Al"" Min=""0"" Max=""0.5"" Format=""131"" Dimension="""" ValueTypeID=""30013"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""18"" Name=""Cu"" Min=""0"" Max=""0.8"" Format=""131"" Dimension="""" ValueTypeID=""30014"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""19"" Name=""Material-No"" Min=""0"" Max=""255"" Format=""1"" Dimension="""" ValueTypeID=""30001"" DataType=""IEC_STRING"" Elements=""1"" ElementSize=""21"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""20"" Name=""Material-Name"" Min=""0"" Max=""255"" Format=""1"" Dimension="""" ValueTypeID=""30002"" DataType=""IEC_STRING"" Elements=""1"" ElementSize=""21"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""21"" Name=""Material-Inter"" Min=""0"" Max=""255"" Format=""1"" Dimension="""" ValueTypeID=""30003"" DataType=""IEC_STRING"" Elements=""1"" ElementSize=""21"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""22"" Name=""Arbeitsspiel"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30060"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""23"" Name=""AT2 Anzahl"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30061"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""24"" Name=""AT3 Anzahl"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30062"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""25"" Name=""AT4 Anzahl"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30063"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""26"" Name=""Diff%"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30064"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""27"" Name=""Aufkohlzeit Eingabe"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30065"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""28"" Name=""Härteverlauf Eingabe"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30066"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""29"" Name=""Abschnittszeit Eingabe"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30067"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""30"" Name=""C-Mitte Eingabe"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30068"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""31"" Name=""Diff-Temperatur"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30069"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""32"" Name=""Druck min"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30070"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""33"" Name=""Druck max"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30071"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""34"" Name=""Druck"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30072"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""35"" Name=""AT2 voll"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30073"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""36"" Name=""AT3 voll"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30074"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""37"" Name=""AT4 voll"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30075"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""38"" Name=""Diff% voll"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30076"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""39"" Name=""Aufkohlzeit"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30077"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""40"" Name=""Härteverlauf"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30078"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""41"" Name=""C-Mitte"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30079"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""42"" Name=""Restzeit gesamt"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30080"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""43"" Name=""Offset-Zeit"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30081"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""44"" Name=""Aufkohlmodus"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30082"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""45"" Name=""Restzeit Abschnitt"" Min=""0"" Max=""1000"" Format=""128"" Dimension="""" ValueTypeID=""30083"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </UserDataSets>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <Steps>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Step No=""1"" Name=""Init"" ProcessStepID=""30051"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <SetValueOn>1-2,6-7</SetValueOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <EnableOn>1</EnableOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&"  <Follower ProcStepType=""1"">2,3</Follower>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Step>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Step No=""2"" Name=""Heizen"" ProcessStepID=""30052"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <SetValueOn>1</SetValueOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <StateOn>5</StateOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&"  <Follower ProcStepType=""2"">2,3,8</Follower>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Step>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Step No=""3"" Name=""Heizen-AK"" ProcessStepID=""30053"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <SetValueOn>1-3,5</SetValueOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <StateOn>5</StateOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <EnableOn>1-4</EnableOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&"  <Follower ProcStepType=""2"">3,4</Follower>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Step>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Step No=""4"" Name=""AK"" ProcessStepID=""30054"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <SetValueOn>1-5,8</SetValueOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <EnableOn>1-8</EnableOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&"  <Follower ProcStepType=""2"">3,4,5,7</Follower>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Step>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Step No=""5"" Name=""Kühlen-Diff"" ProcessStepID=""30055"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <SetValueOn>1-2,5</SetValueOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <StateOn>5</StateOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <EnableOn>1-2</EnableOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&"  <Follower ProcStepType=""2"">6</Follower>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Step>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Step No=""6"" Name=""Diff"" ProcessStepID=""30056"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <SetValueOn>1-2,4-5</SetValueOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <EnableOn>1-2,5-6</EnableOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&"  <Follower ProcStepType=""2"">6,7,8</Follower>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Step>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Step No=""7"" Name=""Kühlen"" ProcessStepID=""30057"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <SetValueOn>1</SetValueOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <StateOn>5</StateOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&"  <Follower ProcStepType=""2"">8</Follower>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Step>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Step No=""8"" Name=""Halten"" ProcessStepID=""30058"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <SetValueOn>1</SetValueOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <StateOn>5</StateOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&"  <Follower ProcStepType=""2"">2,7,8</Follower>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Step>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </Steps>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "</Recipe>")>  _
        Public ReadOnly Property KonfigAKEnglischWithPSW1() As String
            Get
                Return CType(Me("KonfigAKEnglischWithPSW1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public ReadOnly Property KonfigAKEnglischWithPSW2() As String
            Get
                Return CType(Me("KonfigAKEnglischWithPSW2"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<Recipe Crc="""" Version=""1.5"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <NumOfSeg Max=""201"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <NumOfLoops Act=""0"" Max=""0"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <NumOfSetpVal Act=""26"" Max=""40"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <NumOfTracks Act=""8"" Max=""64"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <NumOfSteps Act=""9"" Max=""50"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <NumOfUserdataSets Max=""50"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <NumOfAxis Act=""1"" Max=""1"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <MaxTime Segment=""359999"" Recipe=""35999999"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <Characters NameLength=""32"" Set=""ISO-8859-1"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <SetValues>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Default Axis=""1"" Dimension="""" Min=""0"" Max=""2"" Format=""128"" Jump=""0"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <SetValue No=""1"" Name=""Temperatur"" Min=""-200"" Max=""1200"" SetvalueID=""30031"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <SetValue No=""2"" Name=""C-Pegel"" Format=""130"" Jump=""1"" SetvalueID=""30032"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <SetValue No=""3"" Name=""Russgrenze"" Min=""50"" Max=""100"" SetvalueID=""30033"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <SetValue No=""4"" Name=""% von AT"" Min=""70"" Max=""100"" Format=""129"" SetvalueID=""30035"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <SetValue No=""5"" Name=""Rand C"" Format=""130"" SetvalueID=""30036"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <SetValue No=""6"" Name=""CO"" Max=""100"" SetvalueID=""30038"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <SetValue No=""7"" Name=""H2"" Max=""100"" SetvalueID=""30037"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <SetValue No=""8"" Name=""Aufkohlzeit%"" Max=""100"" Format=""129"" SetvalueID=""30039"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </SetValues>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <Tracks>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Default Axis=""1"" On=""Ein"" Off=""Aus"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""1"" Name=""C-Pegel Manuell"" Locks=""2-4"" TrackID=""30041"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""2"" Name=""Rand-C"" Locks=""1,3-4"" TrackID=""30042"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""3"" Name=""Rußgrenze"" Locks=""1,2,4"" TrackID=""30043"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""4"" Name=""AUTO-Diff"" Locks=""1-3"" TrackID=""30044"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""5"" Name=""Abschnittszeit"" Locks=""6-8"" TrackID=""30047"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""6"" Name=""% von AT"" Locks=""5,7,8"" TrackID=""30046"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""7"" Name=""Aufkohlungszeit."" Locks=""5,6,8"" TrackID=""30048"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Track No=""8"" Name=""Härteverlauf"" Locks=""5-7"" TrackID=""30049"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </Tracks>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <UserDataSets>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""1"" Name=""Aufkohlungstiefe"" Min=""0.3"" Max=""8"" Format=""130"" Dimension="""" ValueTypeID=""30023"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""2"" Name=""Legierungsfaktor"" Min=""0.5"" Max=""1.5"" Format=""131"" Dimension="""" ValueTypeID=""30017"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""3"" Name=""Karbidgrenze"" Min=""0"" Max=""100"" Format=""129"" Dimension="""" ValueTypeID=""30018"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""4"" Name=""Durchmesser"" Min=""10"" Max=""300"" Format=""129"" Dimension="""" ValueTypeID=""30020"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""5"" Name=""Korngröße"" Min=""2"" Max=""8"" Format=""128"" Dimension="""" ValueTypeID=""30024"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""6"" Name=""Grenzhärte"" Min=""400"" Max=""700"" Format=""128"" Dimension="""" ValueTypeID=""30027"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""7"" Name=""Abschreckintensi"" Min=""0.2"" Max=""1"" Format=""131"" Dimension="""" ValueTypeID=""30028"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""8"" Name=""C"" Min=""0"" Max=""5"" Format=""131"" Dimension="""" ValueTypeID=""30004"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""9"" Name=""Si"" Min=""0"" Max=""1.4"" Format=""131"" Dimension="""" ValueTypeID=""30005"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""10"" Name=""Mn"" Min=""0"" Max=""1.8"" Format=""131"" Dimension="""" ValueTypeID=""30006"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""11"" Name=""P"" Min=""0"" Max=""0.05"" Format=""131"" Dimension="""" ValueTypeID=""30007"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""12"" Name=""S"" Min=""0"" Max=""0.1"" Format=""131"" Dimension="""" ValueTypeID=""30008"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""13"" Name=""Cr"" Min=""0"" Max=""2.1"" Format=""131"" Dimension="""" ValueTypeID=""30009"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""14"" Name=""Mo"" Min=""0"" Max=""0.6"" Format=""131"" Dimension="""" ValueTypeID=""30010"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""15"" Name=""Ni"" Min=""0"" Max=""5"" Format=""131"" Dimension="""" ValueTypeID=""30011"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""16"" Name=""V"" Min=""0"" Max=""0.2"" Format=""131"" Dimension="""" ValueTypeID=""30012"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""17"" Name=""Al"" Min=""0"" Max=""0.5"" Format=""131"" Dimension="""" ValueTypeID=""30013"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""18"" Name=""Cu"" Min=""0"" Max=""0.8"" Format=""131"" Dimension="""" ValueTypeID=""30014"" DataType=""IEC_REAL"" Elements=""1"" ElementSize=""4"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""19"" Name=""Material-No"" Min=""0"" Max=""255"" Format=""1"" Dimension="""" ValueTypeID=""30001"" DataType=""IEC_STRING"" Elements=""1"" ElementSize=""21"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""20"" Name=""Material-Name"" Min=""0"" Max=""255"" Format=""1"" Dimension="""" ValueTypeID=""30002"" DataType=""IEC_STRING"" Elements=""1"" ElementSize=""21"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&Global.Microsoft.VisualBasic.ChrW(9)&"<UserDataSet No=""21"" Name=""Material-Inter"" Min=""0"" Max=""255"" Format=""1"" Dimension="""" ValueTypeID=""30003"" DataType=""IEC_STRING"" Elements=""1"" ElementSize=""21"" DataAttribute_Readonly=""false"" DataAttribute_Hidden=""false"" DataAttribute_Encrypted=""false"" />"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </UserDataSets>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  <Steps>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Step No=""1"" Name=""Init"" ProcessStepID=""30051"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <SetValueOn>1-2,6-7</SetValueOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <EnableOn>1</EnableOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&"  <Follower ProcStepType=""1"">2,3</Follower>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Step>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Step No=""2"" Name=""Heizen"" ProcessStepID=""30052"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <SetValueOn>1</SetValueOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <StateOn>5</StateOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&"  <Follower ProcStepType=""2"">2,3,8</Follower>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Step>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Step No=""3"" Name=""Heizen-AK"" ProcessStepID=""30053"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <SetValueOn>1-3,5</SetValueOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <StateOn>5</StateOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <EnableOn>1-4</EnableOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&"  <Follower ProcStepType=""2"">3,4</Follower>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Step>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Step No=""4"" Name=""AK"" ProcessStepID=""30054"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <SetValueOn>2-5,8</SetValueOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <EnableOn>1-8</EnableOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&"  <Follower ProcStepType=""2"">3,4,5,7</Follower>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Step>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Step No=""5"" Name=""Kühlen-Diff"" ProcessStepID=""30055"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <SetValueOn>1-2,5</SetValueOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <StateOn>5</StateOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <EnableOn>1-2</EnableOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&"  <Follower ProcStepType=""2"">6</Follower>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Step>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Step No=""6"" Name=""Diff"" ProcessStepID=""30056"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <SetValueOn>2,4,5</SetValueOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <EnableOn>1-2,5-6</EnableOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&"  <Follower ProcStepType=""2"">6,7,8</Follower>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Step>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Step No=""7"" Name=""Kühlen"" ProcessStepID=""30057"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <SetValueOn>1</SetValueOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <StateOn>5</StateOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&"  <Follower ProcStepType=""2"">8</Follower>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Step>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    <Step No=""8"" Name=""Halten"" ProcessStepID=""30058"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "      <StateOn>5</StateOn>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            Global.Microsoft.VisualBasic.ChrW(9)&"  <Follower ProcStepType=""2"">2,7,8</Follower>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "    </Step>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "  </Steps>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)& _
            "</Recipe>")>  _
        Public ReadOnly Property oldConfig() As String
            Get
                Return CType(Me("oldConfig"),String)
            End Get
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.BralaRen.ProgramManager.CtrlRecipeEditor.My.MySettings
            Get
                Return Global.BralaRen.ProgramManager.CtrlRecipeEditor.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
