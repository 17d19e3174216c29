Imports System.Reflection

' Information about this assembly is defined by the following attributes.
' Change them to the values specific to your project.

<Assembly: AssemblyTitle("Picture Flipper")> 
<Assembly: AssemblyDescription("")> 

<Assembly: AssemblyVersionAttribute("1.0.*")> 

<Assembly: AssemblyKeyFileAttribute("PictureRotator.snk")> 
