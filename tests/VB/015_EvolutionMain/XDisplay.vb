Imports System.Runtime.InteropServices

''' <summary>
''' Drives a program started as a child process on the test's X display (Xvfb) as a user and a window
''' manager would: finds its windows by name (Mono names each control's window after its text), activates
''' a form (Xvfb runs no window manager, so no form gets activated otherwise) and clicks through libXtst.
''' </summary>
Public NotInheritable Class XDisplay
    <DllImport("libX11.so.6")> Private Shared Function XOpenDisplay(name As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XDefaultRootWindow(d As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XQueryTree(d As IntPtr, w As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef n As UInteger) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XFetchName(d As IntPtr, w As IntPtr, ByRef name As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XFree(p As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XInternAtom(d As IntPtr, name As String, onlyIfExists As Integer) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XChangeProperty(d As IntPtr, w As IntPtr, prop As IntPtr, type As IntPtr, format As Integer, mode As Integer, data As IntPtr(), n As Integer) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XTranslateCoordinates(d As IntPtr, src As IntPtr, dst As IntPtr, x As Integer, y As Integer, ByRef dx As Integer, ByRef dy As Integer, ByRef child As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XGetGeometry(d As IntPtr, w As IntPtr, ByRef root As IntPtr, ByRef x As Integer, ByRef y As Integer, ByRef width As UInteger, ByRef height As UInteger, ByRef border As UInteger, ByRef depth As UInteger) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XWarpPointer(d As IntPtr, src As IntPtr, dst As IntPtr, sx As Integer, sy As Integer, sw As UInteger, sh As UInteger, dx As Integer, dy As Integer) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XFlush(d As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XRaiseWindow(d As IntPtr, w As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XStringToKeysym(name As String) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XKeysymToKeycode(d As IntPtr, keysym As IntPtr) As Byte
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XSendEvent(d As IntPtr, w As IntPtr, propagate As Integer, mask As IntPtr, ByRef e As XKeyEvent) As Integer
    End Function
    ' Xlib's XKeyEvent, padded to the size of an XEvent
    <StructLayout(LayoutKind.Sequential, Size:=192)> Private Structure XKeyEvent
        Public type As Integer, serial As IntPtr, send_event As Integer, display, window, root, subwindow, time As IntPtr
        Public x, y, x_root, y_root As Integer, state, keycode As UInteger, same_screen As Integer
    End Structure
    <DllImport("libXtst.so.6")> Private Shared Function XTestFakeButtonEvent(d As IntPtr, button As UInteger, isPress As Integer, delay As IntPtr) As Integer
    End Function

    <DllImport("libX11.so.6")> Private Shared Function XSetErrorHandler(h As XErrorHandler) As IntPtr
    End Function
    Private Delegate Function XErrorHandler(d As IntPtr, e As IntPtr) As Integer

    ' a window of the child can go between listing it and reading its name: Xlib's own handler would end the test run
    Private Shared ReadOnly oIgnoreErrors As XErrorHandler = Function(d, e) 0
    Private Shared ReadOnly pOldHandler As IntPtr = XSetErrorHandler(oIgnoreErrors)
    Private Shared ReadOnly oDisplay As IntPtr = XOpenDisplay(IntPtr.Zero)
    ' the windows that stood before the child started (the test's own among them) are not the child's
    Private Shared aBefore As New HashSet(Of IntPtr)

    ''' <summary>The named windows on the display, top-level first.</summary>
    Public Shared Function Windows(Optional w As IntPtr = Nothing) As List(Of KeyValuePair(Of IntPtr, String))
        Dim aList As New List(Of KeyValuePair(Of IntPtr, String))
        If w = IntPtr.Zero Then w = XDefaultRootWindow(oDisplay)
        Dim root, parent, children As IntPtr, n As UInteger
        If XQueryTree(oDisplay, w, root, parent, children, n) = 0 Then Return aList
        Dim aChildren(CInt(n) - 1) As IntPtr
        If n > 0 Then Marshal.Copy(children, aChildren, 0, CInt(n)) : XFree(children)
        For Each c In aChildren
            Dim pName As IntPtr
            If XFetchName(oDisplay, c, pName) <> 0 AndAlso pName <> IntPtr.Zero Then
                aList.Add(New KeyValuePair(Of IntPtr, String)(c, Marshal.PtrToStringAnsi(pName)))
                XFree(pName)
            End If
            aList.AddRange(Windows(c))
        Next
        Return aList
    End Function

    ''' <summary>Waits for a window (a form when bForm) whose name passes test while the child runs; Zero when none comes.</summary>
    Public Shared Function WaitWindow(p As Process, test As Func(Of String, Boolean), nSeconds As Integer, Optional bForm As Boolean = False) As IntPtr
        Dim dEnd = Date.Now.AddSeconds(nSeconds)
        Do While Date.Now < dEnd AndAlso Not p.HasExited
            Dim w = Windows().FirstOrDefault(Function(kv) Not aBefore.Contains(kv.Key) AndAlso test(kv.Value) AndAlso (Not bForm OrElse TopLevel(kv.Key) = kv.Key))
            If w.Key <> IntPtr.Zero Then Return w.Key
            Threading.Thread.Sleep(250)
        Loop
        Return IntPtr.Zero
    End Function

    ''' <summary>The top-level window (the form) holding window w.</summary>
    Public Shared Function TopLevel(w As IntPtr) As IntPtr
        Dim root, parent, children As IntPtr, n As UInteger
        Do
            XQueryTree(oDisplay, w, root, parent, children, n)
            If children <> IntPtr.Zero Then XFree(children)
            If parent = root OrElse parent = IntPtr.Zero Then Return w
            w = parent
        Loop
    End Function

    ''' <summary>Makes w the active window, as a window manager does through the root's _NET_ACTIVE_WINDOW.</summary>
    Public Shared Sub Activate(w As IntPtr)
        XChangeProperty(oDisplay, XDefaultRootWindow(oDisplay), XInternAtom(oDisplay, "_NET_ACTIVE_WINDOW", 0), XInternAtom(oDisplay, "WINDOW", 0), 32, 0, {w}, 1)
        XFlush(oDisplay)
    End Sub

    ''' <summary>Clicks with the left button dx, dy away from the centre of window w, its form raised first.</summary>
    Public Shared Sub Click(w As IntPtr, Optional dx As Integer = 0, Optional dy As Integer = 0)
        Dim root, child As IntPtr, gx, gy As Integer, width, height, border, depth As UInteger
        ' the form comes on top of the test's own windows first, as a window manager raises the one clicked
        XRaiseWindow(oDisplay, TopLevel(w))
        XGetGeometry(oDisplay, w, root, gx, gy, width, height, border, depth)
        Dim ax, ay As Integer
        XTranslateCoordinates(oDisplay, w, XDefaultRootWindow(oDisplay), CInt(width \ 2) + dx, CInt(height \ 2) + dy, ax, ay, child)
        XWarpPointer(oDisplay, IntPtr.Zero, XDefaultRootWindow(oDisplay), 0, 0, 0, 0, ax, ay)
        XTestFakeButtonEvent(oDisplay, 1, 1, IntPtr.Zero)
        XTestFakeButtonEvent(oDisplay, 1, 0, IntPtr.Zero)
        XFlush(oDisplay)
    End Sub

    ''' <summary>Types cText (vbTab, vbCr and vbBack as their keys) into the program owning window w: the keys are sent to w
    ''' itself, whatever window has the display's focus or stands over it, and the program hands them to its focused field.</summary>
    Public Shared Sub Type(w As IntPtr, cText As String)
        For Each ch As Char In cText
            Dim e As New XKeyEvent With {.display = oDisplay, .window = w, .root = XDefaultRootWindow(oDisplay), .same_screen = 1,
                .keycode = XKeysymToKeycode(oDisplay, XStringToKeysym(If(ch = vbTab, "Tab", If(ch = vbCr, "Return", If(ch = vbBack, "BackSpace", ch.ToString)))))}
            For Each t In {2, 3} ' KeyPress, KeyRelease, each through its mask
                e.type = t
                XSendEvent(oDisplay, w, 0, New IntPtr(t - 1), e)
            Next
            XFlush(oDisplay)
            Threading.Thread.Sleep(100)
        Next
    End Sub

    ''' <summary>Starts a built program of the suite as the README does (mono, MONO_IOMAP=all) on this display, as machine cMachineName when given.</summary>
    Public Shared Function StartProgram(cExe As String, Optional aEnv As Dictionary(Of String, String) = Nothing, Optional cMachineName As String = Nothing) As Process
        aBefore = New HashSet(Of IntPtr)(Windows().Select(Function(kv) kv.Key))
        Dim oInfo As New ProcessStartInfo("mono", """" & cExe & """") With {.UseShellExecute = False, .WorkingDirectory = IO.Path.GetDirectoryName(cExe)}
        ' another machine: the program runs with a host name of its own (a UTS namespace, needs root), the
        ' display's cookies made valid for any host name
        If cMachineName IsNot Nothing Then
            Dim cAuth = IO.Path.GetTempFileName()
            oInfo = New ProcessStartInfo("unshare", "--uts sh -c ""xauth nlist | sed s/^..../ffff/ | xauth -f " & cAuth & " nmerge - ; hostname " & cMachineName & " && XAUTHORITY=" & cAuth & " exec mono '" & cExe & "'""") With {.UseShellExecute = False, .WorkingDirectory = IO.Path.GetDirectoryName(cExe)}
        End If
        oInfo.EnvironmentVariables("MONO_IOMAP") = "all"
        If aEnv IsNot Nothing Then
            For Each kv In aEnv
                oInfo.EnvironmentVariables(kv.Key) = kv.Value
            Next
        End If
        Return Process.Start(oInfo)
    End Function

    ''' <summary>The Release build of a part's program, from the test assembly's folder up to the checkout.</summary>
    Public Shared Function ProgramPath(cPart As String, cExe As String) As String
        Dim oDir As New IO.DirectoryInfo(IO.Path.GetDirectoryName(GetType(XDisplay).Assembly.Location))
        Do Until oDir Is Nothing OrElse IO.Directory.Exists(IO.Path.Combine(oDir.FullName, cPart, "src"))
            oDir = oDir.Parent
        Loop
        Return IO.Path.Combine(oDir.FullName, cPart, "src", "bin", "Release", "net48", cExe)
    End Function
End Class
