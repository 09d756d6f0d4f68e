Namespace Collections
''' <summary>
''' Plug-in entry. Enabled and StatusOnReboot start True and Unlicenced starts False. Lookups by
''' name read Assembly.Name, so Assembly must be set first.
''' </summary>
Public Class PlugIn

#Region " Fields "

  ''' <summary>
  ''' The path and class name stay Nothing until assigned, and neither setter checks for Nothing,
  ''' empty text or format.
  ''' </summary>
  Private _assemblyPath As String
  Private _className As String
  ''' <summary>
  ''' This holds an Interfaces.IPlugIn instance, not a reflection assembly, and is Nothing until
  ''' set, so reading Assembly.Name before assignment throws a NullReferenceException.
  ''' </summary>
  Private _assembly As Interfaces.IPlugIn
  ''' <summary>
  ''' The three flags are independent: setting one never changes another, so a caller that wants
  ''' Enabled and StatusOnReboot to agree must set both.
  ''' </summary>
  Private _enabled As Boolean = True
  Private _unlicenced As Boolean = False
  Private _statusOnReboot As Boolean = True

#End Region

#Region " Properties "

  Public Property AssemblyPath() As String
    Get
      Return _assemblyPath
    End Get
    Set(ByVal value As String)
      _assemblyPath = value
    End Set
  End Property

  Public Property ClassName() As String
    Get
      Return _className
    End Get
    Set(ByVal value As String)
      _className = value
    End Set
  End Property

  Public Property Assembly() As Interfaces.IPlugIn
    Get
      Return _assembly
    End Get
    Set(ByVal value As Interfaces.IPlugIn)
      ' Replacing the instance leaves the path, class name and flags as they were.
      _assembly = value
    End Set
  End Property

  Public Property Enabled() As Boolean
    Get
      Return _enabled
    End Get
    Set(ByVal value As Boolean)
      _enabled = value
    End Set
  End Property

  Public Property Unlicenced() As Boolean
    Get
      Return _unlicenced
    End Get
    Set(ByVal value As Boolean)
      _unlicenced = value
    End Set
  End Property

  Public Property StatusOnReboot() As Boolean
    Get
      Return _statusOnReboot
    End Get
    Set(ByVal value As Boolean)
      _statusOnReboot = value
    End Set
  End Property

#End Region


End Class
End Namespace
