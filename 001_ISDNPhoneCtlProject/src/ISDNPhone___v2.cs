/*
 * Declares the managed binding for a COM interface whose members, as named, place, answer and end
 * calls, listen for incoming calls and DTMF, play and record files, and query or use supplementary
 * services. Because the interface is ComImport and carries no InterfaceType attribute, the runtime
 * treats it as dual: early-bound calls use vtable slots assigned in declaration order, and
 * late-bound callers use the DispId on each member. Every member body lives in the COM object
 * behind the runtime-callable wrapper. Strings cross as BSTRs, ref parameters are copied in and
 * back, and a failing HRESULT surfaces as an exception because no member uses PreserveSig.
 */
namespace ISDNPhoneCtlProject {
    /// <summary>
    /// The Guid is the interface ID the wrapper passes to QueryInterface when a COM object is cast
    /// to this type, so it must match the component's registered interface exactly or the cast
    /// fails. FHidden only hides the interface in type-library browsers and has no effect on calls.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImport()]
    [global::System.Runtime.InteropServices.Guid("9922752A-4447-4E23-A5C3-1893BFE6FE60")]
    [global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public interface ISDNPhone___v2 {
        
        /// <summary>
        /// A property's DispId is repeated on the property and on both accessors so that late-bound
        /// get and put requests resolve to the same member. For early binding, get and put each
        /// take their own vtable slot, in the order written here: get first, then set.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027085)]
        bool AcceptPhone {
            // No MarshalAs is given, so COM interop marshals this bool as a VARIANT_BOOL, in which
            // -1 means true and 0 means false; the wrapper converts it to a managed bool.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027085)]
            get;
            // InAttribute marks the new value as travelling only into the COM object; nothing is
            // copied back to the caller.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027085)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// Stored as a 16-bit short, so a value outside -32768 to 32767 cannot be assigned. No unit
        /// is stated anywhere in this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027084)]
        short AcceptPredelay {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027084)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027084)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// Property DispIds fall by one with each property further down the declaration: 1745027085
        /// first and 1745027072 last. Late-bound callers look members up by these values, so they
        /// must stay exactly as given even where their order looks reversed.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027083)]
        bool AnalogListen {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027083)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027083)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// Like the other bool properties, both accessors are declared. Each still occupies a
        /// vtable slot, so removing one would shift every later slot and break early-bound calls.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027082)]
        bool ShowAllCalls {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027082)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027082)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// The getter receives a BSTR that the marshaler copies into a managed string and then
        /// frees. The setter allocates a temporary BSTR copy for the duration of the call. A null
        /// string is sent as a null BSTR pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027081)]
        string CalledNumber {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027081)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027081)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Same BSTR get/put shape as CalledNumber, with its own DispId. The two properties are
        /// separate members, and the interface itself never links them.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027080)]
        string CallerNumber {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027080)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027080)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Declared read/write like every property in this interface. Keeping the setter matters
        /// even if it is never called, because its vtable slot positions every member that follows.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027079)]
        string CAPIVersion {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027079)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027079)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// A BSTR property with the same accessor layout as CAPIVersion; its DispId is one below
        /// CAPIVersion's.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027078)]
        string CAPISerial {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027078)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027078)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// A BSTR-valued property declared with both get and put slots.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027077)]
        string ManufacturerVersion {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027077)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027077)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// A BSTR-valued property. Its getter returns whatever the COM object holds; it may be
        /// empty or null if the object has not set it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027076)]
        string Manufacturer {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027076)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027076)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// A VARIANT_BOOL property. Any effect of setting it on other members such as manualData is
        /// decided inside the COM object, not by this declaration.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027075)]
        bool ManualFeed {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027075)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027075)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// A VARIANT_BOOL property, read and written through the COM object like the others.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027074)]
        bool UseNetworkTime {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027074)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027074)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// Holds a file name as a BSTR. This property and the FilePath argument of startRecordFile
        /// are independent members at the interface level.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027073)]
        string VoiceRecFile {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027073)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027073)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Holds a file name as a BSTR, and is the lowest-numbered property DispId. The interface
        /// does not tie it to startPlayFile's argument.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027072)]
        string VoicePlayFile {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027072)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1745027072)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Method DispIds start at 1610809362 here and mostly rise with declaration order. Both
        /// numbers go in as temporary BSTRs. The bool result is the COM method's retval, converted
        /// from VARIANT_BOOL; a failing HRESULT throws instead of returning false.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809362)]
        bool makeCall(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string CalledNumber, 
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string OwnNumber);

        /// <summary>
        /// Takes the same two numbers as makeCall plus two sub-address strings. CallType is passed
        /// by reference with In and Out, so the caller's short is sent and whatever the COM object
        /// writes is copied back into the caller's variable after return. A variable, not a
        /// literal, must therefore be supplied.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809363)]
        bool makeCallExt(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string CalledNumber, 
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string OwnNumber, 
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string CalledSub, 
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string OwnSub, 
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.OutAttribute()] ref short CallType);

        /// <summary>
        /// Takes no arguments and returns a VARIANT_BOOL result. Which call it ends is decided by
        /// the COM object's own state.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809364)]
        bool hangUp();

        /// <summary>
        /// MarshalAs Struct means the result is a VARIANT converted to object. It may arrive as
        /// null for an empty VARIANT or as a boxed value of any VARIANT type, so callers must test
        /// its type before casting.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.InteropServices.DispId(1610809365)]
        object hangUpDirty();

        /// <summary>
        /// startListen and stopListen are declared as a pair. This interface enforces no call
        /// order; any check that listening is already active happens inside the COM object and
        /// shows up only in the returned bool or an exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809366)]
        bool startListen();

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809367)]
        bool stopListen();

        /// <summary>
        /// The DTMF listening pair mirrors startListen and stopListen, with separate DispIds and
        /// vtable slots.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809368)]
        bool startListenDTMF();

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809369)]
        bool stopListenDTMF();

        /// <summary>
        /// startCAPI and stopCAPI take no arguments and report through VARIANT_BOOL. Whether other
        /// members need startCAPI to have succeeded first is not stated here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809370)]
        bool startCAPI();

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809371)]
        bool stopCAPI();

        /// <summary>
        /// Both arguments are In/Out by reference: the caller's int and short are sent, and the
        /// values the COM object leaves in them are copied back. Packetsize is 16-bit, so it cannot
        /// describe more than 32767 units.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809372)]
        bool manualData(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.OutAttribute()] ref int lp_DataBuffer, 
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.OutAttribute()] ref short packetsize);

        /// <summary>
        /// MainCmd and SubCmd are single bytes (0 to 255) passed In/Out by reference. The returned
        /// BSTR is copied into a managed string and freed by the marshaler.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809373)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string Message2Text(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.OutAttribute()] ref byte MainCmd, 
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.OutAttribute()] ref byte SubCmd);

        /// <summary>
        /// The is* members each return a VARIANT_BOOL snapshot of the COM object's state at the
        /// moment of the call. State can change between two such calls, so a sequence of checks is
        /// not atomic.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809374)]
        bool isConnected();

        /// <summary>
        /// A state query with no arguments. Its result reflects the object only at the instant of
        /// the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809375)]
        bool isConnecting();

        /// <summary>
        /// Unlike the neighbouring queries it returns a BSTR, marshaled to a managed string. It may
        /// be null or empty when there is nothing to report.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.InteropServices.DispId(1610809376)]
        string isConnectedWith();

        /// <summary>
        /// Same snapshot rule as isConnected, reported through VARIANT_BOOL.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809377)]
        bool isDisconnecting();

        /// <summary>
        /// Playback state as a VARIANT_BOOL snapshot. It pairs by name with startPlayFile and
        /// stopPlayFile, but the interface does not link them.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809378)]
        bool isPlaying();

        /// <summary>
        /// Recording state as a VARIANT_BOOL snapshot.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809379)]
        bool isRecording();

        /// <summary>
        /// Suspension state. getSuspendedCallPLCI and getSuspendedCallID are separate reads and are
        /// not guaranteed to agree with this value if state changes in between.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809380)]
        bool isSuspended();

        /// <summary>
        /// Hold state as a VARIANT_BOOL snapshot.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809381)]
        bool isHeld();

        /// <summary>
        /// The eight supports_ members share one shape: a 16-bit short result plus a short ctrl
        /// passed In/Out by reference. The caller's ctrl value goes in, and the one the COM object
        /// writes comes back. The meaning of the values is not defined in this interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809383)]
        short supports_DTMF(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.OutAttribute()] ref short ctrl);

        /// <summary>
        /// Same short-result, ref-short shape as supports_DTMF.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809384)]
        short supports_SupplementaryServices(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.OutAttribute()] ref short ctrl);

        /// <summary>
        /// Same shape again. Reuse of ctrl across calls carries over whatever the previous call
        /// wrote into it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809385)]
        short supports_SuspendResume(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.OutAttribute()] ref short ctrl);

        /// <summary>
        /// Same short-result, ref-short shape as the other supports_ members.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809386)]
        short supports_CallTransfer(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.OutAttribute()] ref short ctrl);

        /// <summary>
        /// Same shape. It is declared separately from CallForwardingActivate and
        /// CallForwardingDeactivate, which do not consult it at the interface level.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809387)]
        short supports_CallForward(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.OutAttribute()] ref short ctrl);

        /// <summary>
        /// Same short-result, ref-short shape as the other supports_ members.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809388)]
        short supports_CallDeflect(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.OutAttribute()] ref short ctrl);

        /// <summary>
        /// Same shape; it is declared separately from CallHold and CallRetrieve.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809389)]
        short supports_HoldRetrieve(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.OutAttribute()] ref short ctrl);

        /// <summary>
        /// Same shape; its name matches Call3PTYStart and Call3PTYStop.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809390)]
        short supports_3PTY(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.OutAttribute()] ref short ctrl);

        /// <summary>
        /// Returns a 32-bit int with the same type as the heldPLCI arguments of Call3PTYStart,
        /// Call3PTYStop and CallECT.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809391)]
        int getHeldCallPLCI();

        /// <summary>
        /// Returns a 32-bit int read from the COM object on each call, with no caching on the
        /// managed side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809392)]
        int getCallPLCI();

        /// <summary>
        /// Returns a 32-bit int; its relation to getSuspendedCallID lies inside the COM object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809393)]
        int getSuspendedCallPLCI();

        /// <summary>
        /// Returns a BSTR marshaled to a managed string and freed after copying.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.InteropServices.DispId(1610809394)]
        string getSuspendedCallID();

        /// <summary>
        /// FilePath is a BSTR passed In/Out by reference: the caller's string is sent, and if the
        /// COM object replaces it the caller's variable receives the new string after return.
        /// Passing a variable is required, and its content may differ afterwards.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809395)]
        bool startPlayFile(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.OutAttribute()]
                    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string FilePath);

        /// <summary>
        /// Takes no arguments and reports through VARIANT_BOOL. Whether any playback is running is
        /// not checked on the managed side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809396)]
        bool stopPlayFile();

        /// <summary>
        /// Same ref BSTR rule as startPlayFile: the caller's path variable may be rewritten by the
        /// COM object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809397)]
        bool startRecordFile(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.OutAttribute()]
                    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string FilePath);

        /// <summary>
        /// Takes no arguments and reports through VARIANT_BOOL.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809398)]
        bool stopRecordFile();

        /// <summary>
        /// CallHold, CallRetrieve and CallSuspend each return a VARIANT_BOOL. They act on whatever
        /// call the COM object currently tracks, since no call identifier is passed.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809399)]
        bool CallHold();

        /// <summary>
        /// Takes no arguments; the call it acts on is chosen inside the COM object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809400)]
        bool CallRetrieve();

        /// <summary>
        /// Takes no arguments and reports through VARIANT_BOOL.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809401)]
        bool CallSuspend();

        /// <summary>
        /// Unlike CallSuspend, it returns a VARIANT converted to object, so the result must be
        /// type-checked before use, as with hangUpDirty.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.InteropServices.DispId(1610809402)]
        object CallResume();

        /// <summary>
        /// A void member still carries an HRESULT: there is no success flag, so failure can only
        /// surface as an exception. Cftype is a 16-bit short whose values are not defined here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809403)]
        void CallForwardingActivate(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string fromNum, 
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string toNum, 
                    [System.Runtime.InteropServices.InAttribute()] short cftype);

        /// <summary>
        /// Takes the source number and the same short cftype as activation, but no destination
        /// number.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809404)]
        void CallForwardingDeactivate(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string fromNum, 
                    [System.Runtime.InteropServices.InAttribute()] short cftype);

        /// <summary>
        /// HeldPLCI is an int passed In/Out by reference, so the caller's value is sent and may be
        /// overwritten on return.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809405)]
        bool Call3PTYStart(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.OutAttribute()] ref int heldPLCI);

        /// <summary>
        /// Same ref-int contract as Call3PTYStart.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809406)]
        bool Call3PTYStop(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.OutAttribute()] ref int heldPLCI);

        /// <summary>
        /// DispIds jump here and in the members below rather than continuing by one, and they must
        /// remain exactly these values for late-bound callers. Declaration order still fixes the
        /// vtable slots.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809430)]
        void Testfuncs();

        /// <summary>
        /// Tone goes in as a temporary BSTR. Duration and Pause are 16-bit shorts whose unit is not
        /// stated here, so values above 32767 cannot be expressed.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809435)]
        bool sendDTMF(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Tone, 
                    [System.Runtime.InteropServices.InAttribute()] short Duration, 
                    [System.Runtime.InteropServices.InAttribute()] short Pause);

        /// <summary>
        /// Same In/Out ref-int contract as Call3PTYStart and Call3PTYStop: the caller's heldPLCI
        /// may be changed by the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809441)]
        bool CallECT(
                    [System.Runtime.InteropServices.InAttribute()]
                    [System.Runtime.InteropServices.OutAttribute()] ref int heldPLCI);

        /// <summary>
        /// The last vtable slot of the interface. Any new member must be added after it, never
        /// above, or every early-bound call to later slots would shift.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809446)]
        bool pickUp();
    }
}
