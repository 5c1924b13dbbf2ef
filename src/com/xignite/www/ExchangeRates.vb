' Declares two enumerations for XML serialization under the service namespace named in their
' XmlType attributes. Because no member carries an XmlEnum attribute, the serializer reads and
' writes each value as its member name.
Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.xignite.www
    
    ''' <summary>
    ''' Renaming a member changes the text sent and accepted. For example, ThreeMonth is written as
    ''' the literal word ThreeMonth.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum ChangeTypes
        
        '''<remarks/>
        OneMonth
        
        '''<remarks/>
        ThreeMonth
        
        '''<remarks/>
        SixMonth
    End Enum
    
    ''' <summary>
    ''' The sixteen members take implicit integer values in declaration order, from Mexico as 0 to
    ''' Uruguay as 15. Inserting a member shifts later integers, though the serialized names stay
    ''' the same.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3654"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xignite.com/services/")>  _
    Public Enum CountryTypes
        
        '''<remarks/>
        Mexico
        
        '''<remarks/>
        UnitedStatesAM
        
        '''<remarks/>
        UnitedStatesPM
        
        '''<remarks/>
        Canada
        
        '''<remarks/>
        Europe
        
        '''<remarks/>
        Russia
        
        '''<remarks/>
        Poland
        
        '''<remarks/>
        Romania
        
        '''<remarks/>
        Hungary
        
        '''<remarks/>
        Chile
        
        '''<remarks/>
        Czech
        
        '''<remarks/>
        Australia
        
        '''<remarks/>
        Brazil
        
        '''<remarks/>
        Bulgaria
        
        '''<remarks/>
        China
        
        '''<remarks/>
        Uruguay
    End Enum
End Namespace
