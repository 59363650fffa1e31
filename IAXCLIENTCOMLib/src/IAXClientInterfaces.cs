/*
 * Declares the managed side of a COM object: IIAXClient lists the methods the program calls on it,
 * and IIAXClientEvent lists the callbacks the object makes back. No IIAXClient method has a
 * managed body. The runtime forwards each call to the COM object, passes strings as BSTR and
 * copies [In, Out] ref arguments both ways. The nine delegates repeat the nine IIAXClientEvent
 * signatures, so IIAXClientEvent_Event can expose them as ordinary .NET events. Handlers are added
 * and removed through the provider type named in its ComEventInterface attribute. IAXClient joins
 * the method interface and the event interface under the method interface's GUID, so one type
 * serves for creating the object and subscribing to it.
 */
namespace IAXCLIENTCOMLib
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  /// <summary>
  /// A ComImport interface with no InterfaceType attribute is treated as dual, which matches the
  /// FDual flag here. Early-bound calls use vtable slots that follow the declaration order after
  /// the IDispatch methods, so inserting, removing or reordering members shifts every later slot.
  /// Late-bound callers go by the DispId values instead.
  /// </summary>
  [ComImport, Guid("20CFA05B-752E-49E0-B2A6-2C094B7F8EB9"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
  public interface IIAXClient
  {
    /// <summary>
    /// Every method below pairs a DispId with MethodImpl InternalCall/Runtime. The body is supplied
    /// by the runtime's COM call stub, which marshals the arguments, invokes the object and turns a
    /// failing HRESULT into an exception.
    /// </summary>
    [DispId(1)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_initialize([In] int nCalls);
    [DispId(2)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_set_callerid([In, MarshalAs(UnmanagedType.BStr)] string name, [In, MarshalAs(UnmanagedType.BStr)] string number);
    [DispId(3)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_shutdown();
    [DispId(4)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_set_formats([In] int perferred, [In] int allowed);
    [DispId(5)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_start_processing_thread([In] int level);
    [DispId(6)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_stop_processing_thread();
    [DispId(7)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_call([In, MarshalAs(UnmanagedType.BStr)] string num);
    [DispId(8)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_register([In, MarshalAs(UnmanagedType.BStr)] string user, [In, MarshalAs(UnmanagedType.BStr)] string pass, [In, MarshalAs(UnmanagedType.BStr)] string host);
    [DispId(9)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_unregister([In] int id, [In] int remove);
    [DispId(10)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_answer_call([In] int callNo);
    [DispId(11)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_dump_all_calls();
    [DispId(12)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_dump_call();
    [DispId(13)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_reject_call();
    [DispId(14)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_send_dtmf([In] byte digit);
    [DispId(15)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_millisleep([In] int ms);
    /// <summary>
    /// DispIds switch between decimal and hex from here on but stay one gapless sequence. 0x10 is
    /// 16, right after 15 above, and the later 20, 30, 40, 50 and 60 stand for 0x14, 0x1e, 0x28,
    /// 0x32 and 0x3c.
    /// </summary>
    [DispId(0x10)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_set_silence_threshold([In] float thr);
    [DispId(0x11)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_set_audio_output([In] int mode);
    [DispId(0x12)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_select_call([In] int callNo);
    /// <summary>
    /// The name is used as it stands. All four arguments are [In, Out] by ref: the caller's current
    /// values go in, and whatever the object writes comes back in the same variables. Each must
    /// therefore be an assignable, initialized variable.
    /// </summary>
    [DispId(0x13)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_AudioDevicesGetSatus([In, Out] ref int nDevs, [In, Out] ref int @in, [In, Out] ref int @out, [In, Out] ref int ring);
    /// <summary>
    /// DevNr is the only by-value input. The other seven arguments come back through ref, and the
    /// three string ones travel as BSTR in both directions, so a caller passes variables it is
    /// prepared to have overwritten.
    /// </summary>
    [DispId(20)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_AudioDevicesGetOne([In] int DevNr, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string DevName, [In, Out] ref int capabilities, [In, Out] ref int devID, [In, Out] ref int hostAPI, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string hostAPIName, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string guid, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string devicePath);
    [DispId(0x15)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_audio_devices_set([In] int input, [In] int output, [In] int ring, [In] int intExclusiveMode);
    [DispId(0x16)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_SetEventCallback();
    [DispId(0x17)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_get_filters();
    [DispId(0x18)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_set_filters([In] int filters);
    [DispId(0x19)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_blind_transfer_call([In] int callNo, [In, MarshalAs(UnmanagedType.BStr)] string number);
    [DispId(0x1a)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_mic_boost_set([In] int foo);
    [DispId(0x1b)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_mic_boost_get();
    [DispId(0x1c)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_quelch([In] int callNo, [In] int MOH);
    [DispId(0x1d)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_unquelch([In] int call);
    [DispId(30)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_input_level_get();
    [DispId(0x1f)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_input_level_set([In] int level);
    [DispId(0x20)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_output_level_get();
    [DispId(0x21)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_output_level_set([In] int level);
    /// <summary>
    /// The returned BSTR is converted by the marshaler into a managed string and the native BSTR is
    /// released, so the caller gets an ordinary string.
    /// </summary>
    [DispId(0x22)]
    [return: MarshalAs(UnmanagedType.BStr)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    string IAXC_version();
    [DispId(0x23)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_stop_sound([In] int sndID);
    [DispId(0x24)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_PlayDTMF([In] byte key);
    [DispId(0x25)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_play_ring([In, MarshalAs(UnmanagedType.BStr)] string wave);
    [DispId(0x26)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_set_encryption([In] int encrypt);
    /// <summary>
    /// The attribute order is swapped relative to most members here, which has no effect; only the
    /// DispId value and the declaration position matter.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(0x27)]
    void IAXC_debug_iax_set([In] int debug, [In, MarshalAs(UnmanagedType.BStr)] string version);
    [DispId(40)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_stop_poke([In] int regNumber);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(0x29)]
    int IAXC_start_poke([In] int id, [In, MarshalAs(UnmanagedType.BStr)] string host, [In, MarshalAs(UnmanagedType.BStr)] string user, [In] int interval);
    /// <summary>
    /// The key is a signed sbyte here, while IAXC_PlayDTMF takes a byte. A caller holding a byte
    /// value must cast it to sbyte for this call.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(0x2a)]
    int IAXC_PlayDTMF_Interval([In] sbyte key, [In] int interval);
    [DispId(0x2b)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_set_silence_db_threshold([In] int threshold);
    [DispId(0x2c)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_busy([In] int callNo);
    [DispId(0x2d)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_ringing([In] int callNo);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(0x2e)]
    int IAXC_input_buffer_len();
    [DispId(0x2f)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_output_buffer_len();
    [DispId(0x30)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_jitter_iax_set([In] int enable);
    [DispId(0x31)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_set_test_mode([In] int tn);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(50)]
    void IAXC_set_audio_prefs([In] int prefs);
    /// <summary>
    /// Five [In, Out] ref ints carry numeric version parts back, whereas IAXC_version above returns
    /// a single string.
    /// </summary>
    [DispId(0x33)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_get_version([In, Out] ref int major, [In, Out] ref int minor, [In, Out] ref int revision, [In, Out] ref int build, [In, Out] ref int cpu);
    [DispId(0x34)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_mute();
    [DispId(0x35)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_unmute();
    /// <summary>
    /// The three string arguments are [In, Out] BSTR refs, so the values written by the object
    /// replace the caller's strings after the call.
    /// </summary>
    [DispId(0x36)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_get_last_reg_md5_data([In, Out, MarshalAs(UnmanagedType.BStr)] ref string challenge, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string secret, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string hash);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(0x37)]
    int IAXC_set_loopback_level([In] int level);
    /// <summary>
    /// The window handle is passed as a 32-bit int by reference, so the object may write a value
    /// back into the caller's variable.
    /// </summary>
    [DispId(0x38)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_show_control_panel([In, Out] ref int hParentWnd);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(0x39)]
    int IAXC_rescan_audio([In] int num_calls, [In, MarshalAs(UnmanagedType.BStr)] string name, [In, MarshalAs(UnmanagedType.BStr)] string number);
    /// <summary>
    /// quality is a float and the other five settings are ints. IAXC_get_speex_settings below uses
    /// the same six names in the same order as refs, so values read with it can be passed straight
    /// back here.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(0x3a)]
    int IAXC_set_speex_settings([In] int decode_enhance, [In] float quality, [In] int bitrate, [In] int vbr, [In] int abr, [In] int complexity);
    [DispId(0x3b)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_get_speex_settings([In, Out] ref int decode_enhance, [In, Out] ref float quality, [In, Out] ref int bitrate, [In, Out] ref int vbr, [In, Out] ref int abr, [In, Out] ref int complexity);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(60)]
    int IAXC_play_hangup([In, MarshalAs(UnmanagedType.BStr)] string wave);
    [DispId(0x3d)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_send_dtmf_begin([In] byte digit);
    [DispId(0x3e)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void IAXC_send_dtmf_end([In] byte digit);
    [DispId(0x3f)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_get_latency([In, Out] ref int p_in_latency, [In, Out] ref int p_out_latency);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(0x40)]
    void IAXC_Reset();
    /// <summary>
    /// The parameter order here is speaker before mic for both pairs. The Loopstats event lists mic
    /// before speaker (nNetMic, nNetSpeaker, nPaMic, nPaSpeaker), so values must be matched by
    /// name, not by position.
    /// </summary>
    [DispId(0x41)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    int IAXC_audio_loop_info([In, Out] ref int p_net_speaker, [In, Out] ref int p_net_mic, [In, Out] ref int p_pa_speaker, [In, Out] ref int p_pa_mic);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(0x42)]
    void IAXC_loopstats_set([In] int debug);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(0x43)]
    int IAXC_update_password([In, MarshalAs(UnmanagedType.BStr)] string pass);
    /// <summary>
    /// This is the last slot, with DispId 0x44 (68). A new member added after it leaves every
    /// existing vtable slot and DispId in place.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(0x44)]
    void IAXC_set_upd_port([In] int port);
  }

  /// <summary>
  /// This source interface carries FDispatchable without FDual, and its methods have no DispId
  /// attributes. The event provider named on IIAXClientEvent_Event uses it as the sink whose
  /// methods the object invokes to raise each managed event.
  /// </summary>
  [ComImport, Guid("35261EBE-402D-43AD-9187-516F098D1926"), TypeLibType(TypeLibTypeFlags.FDispatchable)]
  public interface IIAXClientEvent
  {
    /// <summary>
    /// Each method below has the same parameter types and order as the delegate of the same event
    /// name further down. Changing one side alone stops that event's arguments from lining up.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void Levels(int input, int output);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void Messages([MarshalAs(UnmanagedType.BStr)] string message, int eventType);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void Registration(int id, int reply, int mcount);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void Text(int type, int callNo, [MarshalAs(UnmanagedType.BStr)] string msg);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void ErrorEv(int errorNo, [MarshalAs(UnmanagedType.BStr)] string errorMsg);
    /// <summary>
    /// A parameter shares the name State with the method, which C# allows. All four strings arrive
    /// as BSTR in the order rnumber, rname, lnumber, lcontext; since they share a type, a swapped
    /// order would still compile.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void State(int callNo, int State, int format, [MarshalAs(UnmanagedType.BStr)] string rnumber, [MarshalAs(UnmanagedType.BStr)] string rname, [MarshalAs(UnmanagedType.BStr)] string lnumber, [MarshalAs(UnmanagedType.BStr)] string lcontext);
    /// <summary>
    /// Sixteen ints: callNo and rtt first, then two groups of seven with the same suffixes (jitter,
    /// losscnt, losspct, packets, delay, dropped, ooo), prefixed l_ and then r_.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void Netstat(int callNo, int rtt, int l_jitter, int l_losscnt, int l_losspct, int l_packets, int l_delay, int l_dropped, int l_ooo, int r_jitter, int r_losscnt, int r_losspct, int r_packets, int r_delay, int r_dropped, int r_ooo);
    /// <summary>
    /// The digit arrives as a byte, the same type the outgoing IAXC_send_dtmf takes.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void DTMF(int callNo, byte digit);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void Loopstats(int nNetMic, int nNetSpeaker, int nPaMic, int nPaSpeaker);
  }

  /// <summary>
  /// The delegates are ComVisible(false), so they stay out of the COM type information. They exist
  /// only to type the managed events, one for each IIAXClientEvent method.
  /// </summary>
  [ComVisible(false)]
  public delegate void IIAXClientEvent_DTMFEventHandler(int callNo, byte digit);

  [ComVisible(false)]
  public delegate void IIAXClientEvent_ErrorEvEventHandler(int errorNo, [MarshalAs(UnmanagedType.BStr)] string errorMsg);

  [ComVisible(false)]
  public delegate void IIAXClientEvent_LevelsEventHandler(int input, int output);

  [ComVisible(false)]
  public delegate void IIAXClientEvent_LoopstatsEventHandler(int nNetMic, int nNetSpeaker, int nPaMic, int nPaSpeaker);

  [ComVisible(false)]
  public delegate void IIAXClientEvent_MessagesEventHandler([MarshalAs(UnmanagedType.BStr)] string message, int eventType);

  /// <summary>
  /// The parameter list must stay identical to IIAXClientEvent.Netstat, including the l_ group
  /// preceding the r_ group.
  /// </summary>
  [ComVisible(false)]
  public delegate void IIAXClientEvent_NetstatEventHandler(int callNo, int rtt, int l_jitter, int l_losscnt, int l_losspct, int l_packets, int l_delay, int l_dropped, int l_ooo, int r_jitter, int r_losscnt, int r_losspct, int r_packets, int r_delay, int r_dropped, int r_ooo);

  [ComVisible(false)]
  public delegate void IIAXClientEvent_RegistrationEventHandler(int id, int reply, int mcount);

  /// <summary>
  /// The BStr attributes mirror IIAXClientEvent.State, so the delegate and the sink method keep the
  /// same signature.
  /// </summary>
  [ComVisible(false)]
  public delegate void IIAXClientEvent_StateEventHandler(int callNo, int State, int format, [MarshalAs(UnmanagedType.BStr)] string rnumber, [MarshalAs(UnmanagedType.BStr)] string rname, [MarshalAs(UnmanagedType.BStr)] string lnumber, [MarshalAs(UnmanagedType.BStr)] string lcontext);

  [ComVisible(false)]
  public delegate void IIAXClientEvent_TextEventHandler(int type, int callNo, [MarshalAs(UnmanagedType.BStr)] string msg);

  /// <summary>
  /// Coclass interface: the engine's methods and its events, as the program types the engine.
  /// </summary>
  [ComImport, Guid("20CFA05B-752E-49E0-B2A6-2C094B7F8EB9"), CoClass(typeof(IAXClientClass))]
  public interface IAXClient : IIAXClient, IIAXClientEvent_Event
  {
  }

  /// <summary>
  /// Managed events of IIAXClientEvent, one per method, raised through the delegates below.
  /// </summary>
  [ComEventInterface(typeof(IIAXClientEvent), typeof(IIAXClientEvent_EventProvider)), ComVisible(false)]
  public interface IIAXClientEvent_Event
  {
    /// <summary>
    /// Each event takes the name of the IIAXClientEvent method whose delegate type it uses. A
    /// handler added here runs when the object invokes that method through the provider.
    /// </summary>
    event IIAXClientEvent_LevelsEventHandler Levels;
    event IIAXClientEvent_MessagesEventHandler Messages;
    event IIAXClientEvent_RegistrationEventHandler Registration;
    event IIAXClientEvent_TextEventHandler Text;
    event IIAXClientEvent_ErrorEvEventHandler ErrorEv;
    /// <summary>
    /// State handlers receive the call number, a state value, a format value and the four strings
    /// in the order of IIAXClientEvent.State.
    /// </summary>
    event IIAXClientEvent_StateEventHandler State;
    event IIAXClientEvent_NetstatEventHandler Netstat;
    event IIAXClientEvent_DTMFEventHandler DTMF;
    /// <summary>
    /// Loopstats handlers receive the mic count before the speaker count for each pair. This is the
    /// reverse of the order IAXC_audio_loop_info uses for its ref outputs.
    /// </summary>
    event IIAXClientEvent_LoopstatsEventHandler Loopstats;
  }
}
