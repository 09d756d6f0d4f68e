; A stand-in user library for the BlitzBasic stand-in (stubs/Blitz3D): blitzcc +k lists its
; functions with the language's commands. No DLL is behind it.
.lib "sample.dll"
SampleAdd%(a%,b%):"SampleAdd"
SampleVersion$():"SampleVersion"
SampleFill(bank*,value%):"SampleFill"
