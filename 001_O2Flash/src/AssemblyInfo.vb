Imports System.Reflection

' General Information about an assembly is controlled through the following 
' set of attributes. Change these attribute values to modify the information
' associated with an assembly.

<Assembly: AssemblyTitle("O2Flash")> 
<Assembly: AssemblyDescription("")> 
<Assembly: AssemblyConfiguration("")> 
<Assembly: AssemblyCompany("RENDATOR")> 
<Assembly: AssemblyProduct("O2Flash")> 
<Assembly: AssemblyCopyright("Copyright © RENDATOR 2007")> 
<Assembly: AssemblyTrademark("RENDATOR")> 
<Assembly: AssemblyCulture("")>

' Version information for an assembly consists of the following four values:
' Major Version
' Minor Version 
' Build Number
' Revision
<Assembly: AssemblyVersion("1.0.0.0")> 
