Namespace syroLor.Service
    
    ''' <summary>
    ''' The service's modulo.LocalLanguageEnum, the language of a cSyroLorMsg. Members as in
    ''' cMessageLanguage.MessageLanguageEnum. Only sent, never received, by this client.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="modulo.LocalLanguageEnum", [Namespace]:="http://schemas.datacontract.org/2004/07/syroLor")>  _
    Public Enum moduloLocalLanguageEnum As Integer
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        pt_br = 0
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        en_us = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        es_co = 2
    End Enum
    
    ''' <summary>
    ''' The service's modulo.eTipotxMsg, the type of a cSyroLorMsg. No code here names a type, so
    ''' only the zero value an unset field holds is declared.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="modulo.eTipotxMsg", [Namespace]:="http://schemas.datacontract.org/2004/07/syroLor")>  _
    Public Enum moduloeTipotxMsg As Integer
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        None = 0
    End Enum
    
End Namespace
