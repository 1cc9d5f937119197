Module AppSupport
   ' The host's release, the leading number of ACADVER: "17.2s (LMS Tech)" gives 17.2.
   Public Function Version() As Double
      Return Val(Autodesk.AutoCAD.ApplicationServices.Application.GetSystemVariable("ACADVER"))
   End Function
End Module
