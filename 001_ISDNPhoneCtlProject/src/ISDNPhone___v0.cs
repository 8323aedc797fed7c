/*
 * Declares the COM interface through which managed code drives an ISDN phone control: properties
 * for configuration and identification, methods that place, answer-side listen and end calls,
 * query call state, probe supported services, play or record voice files and run supplementary
 * services. Calls pass through COM interop, so each member is matched to the control by its DispId
 * rather than by its name or position. String values cross as BSTRs, and parameters marked ref may
 * be written back by the control.
 */
namespace ISDNPhoneCtlProject
{
	using System;
	using System.Runtime.InteropServices;

	//
	// Dispatch interface of the ISDN phone control.
	//
	[ComImport]
	[Guid("02AA66F4-1B9D-4E0E-8FD1-876753482EC7")]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface ISDNPhone___v0
	{
		#region Properties

		/// <summary>
		/// Changing a DispId here sends the call to a different member of the control or makes it
		/// fail, while renaming the C# member has no effect on binding.
		/// </summary>
		[DispId(1745027085)]
		bool AcceptPhone { get; [param: In] set; }

		[DispId(1745027084)]
		short AcceptPredelay { get; [param: In] set; }

		[DispId(1745027083)]
		bool AnalogListen { get; [param: In] set; }

		[DispId(1745027082)]
		bool ShowAllCalls { get; [param: In] set; }

		[DispId(1745027081)]
		string CalledNumber
		{
			// As in every string member here, the value travels as a COM BSTR in both directions
			// and arrives as an ordinary managed string.
			[return: MarshalAs(UnmanagedType.BStr)] get;
			[param: In, MarshalAs(UnmanagedType.BStr)] set;
		}

		[DispId(1745027080)]
		string CallerNumber
		{
			[return: MarshalAs(UnmanagedType.BStr)] get;
			[param: In, MarshalAs(UnmanagedType.BStr)] set;
		}

		[DispId(1745027079)]
		string CAPIVersion
		{
			[return: MarshalAs(UnmanagedType.BStr)] get;
			[param: In, MarshalAs(UnmanagedType.BStr)] set;
		}

		[DispId(1745027078)]
		string CAPISerial
		{
			[return: MarshalAs(UnmanagedType.BStr)] get;
			[param: In, MarshalAs(UnmanagedType.BStr)] set;
		}

		[DispId(1745027077)]
		string ManufacturerVersion
		{
			[return: MarshalAs(UnmanagedType.BStr)] get;
			[param: In, MarshalAs(UnmanagedType.BStr)] set;
		}

		[DispId(1745027076)]
		string Manufacturer
		{
			[return: MarshalAs(UnmanagedType.BStr)] get;
			[param: In, MarshalAs(UnmanagedType.BStr)] set;
		}

		[DispId(1745027075)]
		bool ManualFeed { get; [param: In] set; }

		[DispId(1745027074)]
		bool UseNetworkTime { get; [param: In] set; }

		[DispId(1745027073)]
		string VoiceRecFile
		{
			[return: MarshalAs(UnmanagedType.BStr)] get;
			[param: In, MarshalAs(UnmanagedType.BStr)] set;
		}

		[DispId(1745027072)]
		string VoicePlayFile
		{
			[return: MarshalAs(UnmanagedType.BStr)] get;
			[param: In, MarshalAs(UnmanagedType.BStr)] set;
		}

		#endregion // Properties

		#region Call control

		[DispId(1610809362)]
		bool makeCall ([In, MarshalAs(UnmanagedType.BStr)] string CalledNumber,
			[In, MarshalAs(UnmanagedType.BStr)] string OwnNumber);

		/// <summary>
		/// CallType is passed both in and out, so the caller must supply a variable and read it
		/// again after the call, because the control may overwrite it.
		/// </summary>
		[DispId(1610809363)]
		bool makeCallExt ([In, MarshalAs(UnmanagedType.BStr)] string CalledNumber,
			[In, MarshalAs(UnmanagedType.BStr)] string OwnNumber,
			[In, MarshalAs(UnmanagedType.BStr)] string CalledSub,
			[In, MarshalAs(UnmanagedType.BStr)] string OwnSub,
			[In, Out] ref short CallType);

		[DispId(1610809364)]
		bool hangUp ();

		/// <summary>
		/// The return is marshalled as a VARIANT, so its runtime type is set by the control;
		/// callers should test the type before casting.
		/// </summary>
		[DispId(1610809365)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object hangUpDirty ();

		[DispId(1610809366)]
		bool startListen ();

		[DispId(1610809367)]
		bool stopListen ();

		[DispId(1610809368)]
		bool startListenDTMF ();

		[DispId(1610809369)]
		bool stopListenDTMF ();

		[DispId(1610809370)]
		bool startCAPI ();

		[DispId(1610809371)]
		bool stopCAPI ();

		/// <summary>
		/// Both arguments go by reference as plain integers, so the buffer travels as a 32-bit int
		/// value rather than as a managed array.
		/// </summary>
		[DispId(1610809372)]
		bool manualData ([In, Out] ref int lp_DataBuffer, [In, Out] ref short packetsize);

		/// <summary>
		/// The two command bytes are passed by reference and so may come back changed along with
		/// the returned text.
		/// </summary>
		[DispId(1610809373)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string Message2Text ([In, Out] ref byte MainCmd, [In, Out] ref byte SubCmd);

		#endregion // Call control

		#region Call state

		[DispId(1610809374)]
		bool isConnected ();

		[DispId(1610809375)]
		bool isConnecting ();

		[DispId(1610809376)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string isConnectedWith ();

		[DispId(1610809377)]
		bool isDisconnecting ();

		[DispId(1610809378)]
		bool isPlaying ();

		[DispId(1610809379)]
		bool isRecording ();

		[DispId(1610809380)]
		bool isSuspended ();

		[DispId(1610809381)]
		bool isHeld ();

		#endregion // Call state

		#region Supported services

		/// <summary>
		/// Each supports_ method takes its control value by reference and returns a short; the
		/// codes themselves are defined by the control, not here.
		/// </summary>
		[DispId(1610809383)]
		short supports_DTMF ([In, Out] ref short ctrl);

		[DispId(1610809384)]
		short supports_SupplementaryServices ([In, Out] ref short ctrl);

		[DispId(1610809385)]
		short supports_SuspendResume ([In, Out] ref short ctrl);

		[DispId(1610809386)]
		short supports_CallTransfer ([In, Out] ref short ctrl);

		[DispId(1610809387)]
		short supports_CallForward ([In, Out] ref short ctrl);

		[DispId(1610809388)]
		short supports_CallDeflect ([In, Out] ref short ctrl);

		[DispId(1610809389)]
		short supports_HoldRetrieve ([In, Out] ref short ctrl);

		[DispId(1610809390)]
		short supports_3PTY ([In, Out] ref short ctrl);

		#endregion // Supported services

		#region Call identifiers

		/// <summary>
		/// Call identifiers come back as int and are the values that Call3PTYStart, Call3PTYStop
		/// and CallECT take as heldPLCI.
		/// </summary>
		[DispId(1610809391)]
		int getHeldCallPLCI ();

		[DispId(1610809392)]
		int getCallPLCI ();

		[DispId(1610809393)]
		int getSuspendedCallPLCI ();

		[DispId(1610809394)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string getSuspendedCallID ();

		#endregion // Call identifiers

		#region Voice files

		/// <summary>
		/// FilePath is an in-out BSTR, so the caller's string variable may hold a different path
		/// once the call returns.
		/// </summary>
		[DispId(1610809395)]
		bool startPlayFile ([In, Out, MarshalAs(UnmanagedType.BStr)] ref string FilePath);

		[DispId(1610809396)]
		bool stopPlayFile ();

		[DispId(1610809397)]
		bool startRecordFile ([In, Out, MarshalAs(UnmanagedType.BStr)] ref string FilePath);

		[DispId(1610809398)]
		bool stopRecordFile ();

		#endregion // Voice files

		#region Supplementary services

		[DispId(1610809399)]
		bool CallHold ();

		[DispId(1610809400)]
		bool CallRetrieve ();

		[DispId(1610809401)]
		bool CallSuspend ();

		/// <summary>
		/// Like hangUpDirty, the result is a VARIANT whose runtime type depends on the control.
		/// </summary>
		[DispId(1610809402)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object CallResume ();

		/// <summary>
		/// This method returns nothing, so a failure can surface only as an exception from the
		/// interop layer, never as a false result.
		/// </summary>
		[DispId(1610809403)]
		void CallForwardingActivate ([In, MarshalAs(UnmanagedType.BStr)] string fromNum,
			[In, MarshalAs(UnmanagedType.BStr)] string toNum,
			[In] short cftype);

		[DispId(1610809404)]
		void CallForwardingDeactivate ([In, MarshalAs(UnmanagedType.BStr)] string fromNum,
			[In] short cftype);

		/// <summary>
		/// heldPLCI is passed by reference, so the control can replace the identifier the caller
		/// supplied.
		/// </summary>
		[DispId(1610809405)]
		bool Call3PTYStart ([In, Out] ref int heldPLCI);

		[DispId(1610809406)]
		bool Call3PTYStop ([In, Out] ref int heldPLCI);

		[DispId(1610809430)]
		void Testfuncs ();

		/// <summary>
		/// Tone travels as a BSTR, while Duration and Pause go by value as 16-bit shorts.
		/// </summary>
		[DispId(1610809435)]
		bool sendDTMF ([In, MarshalAs(UnmanagedType.BStr)] string Tone,
			[In] short Duration,
			[In] short Pause);

		[DispId(1610809441)]
		bool CallECT ([In, Out] ref int heldPLCI);

		[DispId(1610809446)]
		bool pickUp ();

		#endregion // Supplementary services
	}
}
