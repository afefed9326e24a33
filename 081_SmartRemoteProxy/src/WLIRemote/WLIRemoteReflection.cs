#pragma warning disable 1591, 0612, 3021
#region Designer generated code

using pb = global::Google.Protobuf;
using pbc = global::Google.Protobuf.Collections;
using pbr = global::Google.Protobuf.Reflection;
using scg = global::System.Collections.Generic;

namespace WLIRemote {

	/// <summary>
	/// Static and stateless apart from the cached descriptor, so every caller in the process shares
	/// one FileDescriptor instance. Nothing here creates or sends messages; it only describes them.
	/// The message classes and their Parser members referenced below must exist with matching
	/// property names. Otherwise the binding set up in the static constructor cannot resolve them.
	/// </summary>
	public static class WLIRemoteReflection {

		#region Descriptor
		/// <summary>
		/// Assigned exactly once, by the static constructor, and never written again afterwards.
		/// Every read of Descriptor therefore sees the same fully built object. It cannot be null
		/// after type initialization succeeds, because a failed FromGeneratedCode call throws
		/// instead of returning.
		/// </summary>
		private static pbr::FileDescriptor descriptor;

		/// <summary>
		/// Returns the cached descriptor without doing any work itself. The first access to this
		/// property, or to any other static member of the class, triggers the static constructor.
		/// The descriptor is therefore always initialized before it is returned. Callers can use
		/// the standard FileDescriptor API on it, for example MessageTypes to enumerate the message
		/// descriptors or FindTypeByName to look one up. They can also hand it to a type registry
		/// for JSON formatting or Any unpacking.
		/// </summary>
		public static pbr::FileDescriptor Descriptor {
			// No lock or null check is needed, because the runtime guarantees the static
			// constructor finishes before any thread can read this field.
			get { return descriptor; }
		}
		/// <summary>
		/// The runtime runs this at most once per application domain, before first use of the
		/// class. If anything inside throws, for example malformed Base64 or a descriptor that
		/// fails validation, the exception surfaces as a TypeInitializationException. Every later
		/// access to the class then fails the same way, rather than returning a half-built
		/// descriptor.
		/// </summary>
		static WLIRemoteReflection() {
			descriptor = pbr::FileDescriptor.FromGeneratedCode(
					global::System.Convert.FromBase64String(
							"Cg9XTElSZW1vdGUucHJvdG8SCVdMSVJlbW90ZSKaBQoKV0xJUmVxdWVzdBI3" +
							"Cg1TZXJ2ZXJDb25mUmVxGAEgASgLMh4uV0xJUmVtb3RlLlNlcnZlckNvbmZp" +
							"Z1JlcXVlc3RIABI1CgxMaWdodENvbmZSZXEYAiABKAsyHS5XTElSZW1vdGUu" +
							"TGlnaHRDb25maWdSZXF1ZXN0SAASNwoKT2JqQ29uZlJlcRgDIAEoCzIhLldM" +
							"SVJlbW90ZS5PYmplY3RpdmVDb25maWdSZXF1ZXN0SAASPAoOU2NhbkRldkNv" +
							"bmZSZXEYBCABKAsyIi5XTElSZW1vdGUuU2NhbkRldmljZUNvbmZpZ1JlcXVl" +
							"c3RIABIyCghDQ29uZlJlcRgFIAEoCzIeLldMSVJlbW90ZS5DYW1lcmFDb25m" +
							"aWdSZXF1ZXN0SAASOgoLTWVhc0NvbmZSZXEYBiABKAsyIy5XTElSZW1vdGUu" +
							"TWVhc3VyZW1lbnRDb25maWdSZXF1ZXN0SAASQAoPTWVhc1Byb2NDb25mUmVx" +
							"GAcgASgLMiUuV0xJUmVtb3RlLk1lYXNQcm9jZWR1cmVDb25maWdSZXF1ZXN0" +
							"SAASOwoQTGl2ZVBhcmFtZXRlclJlcRgIIAEoCzIfLldMSVJlbW90ZS5MaXZl" +
							"UGFyYW1ldGVyUmVxdWVzdEgAEkMKD1Bvc1N0YWdlQ29uZlJlcRgJIAEoCzIo" +
							"LldMSVJlbW90ZS5Qb3NpdGlvbmluZ1N0YWdlQ29uZmlnUmVxdWVzdEgAEjsK" +
							"DENhbGliQ29uZlJlcRgKIAEoCzIjLldMSVJlbW90ZS5DYWxpYnJhdGlvbkNv" +
							"bmZpZ1JlcXVlc3RIABIpCgdEYXRhUmVxGAsgASgLMhYuV0xJUmVtb3RlLkRh" +
							"dGFSZXF1ZXN0SABCCQoHUmVxdWVzdCLfBQoLV0xJUmVzcG9uc2USOQoOU2Vy" +
							"dmVyQ29uZlJlc3AYASABKAsyHy5XTElSZW1vdGUuU2VydmVyQ29uZmlnUmVz" +
							"cG9uc2VIABI3Cg1MaWdodENvbmZSZXNwGAIgASgLMh4uV0xJUmVtb3RlLkxp" +
							"Z2h0Q29uZmlnUmVzcG9uc2VIABI5CgtPYmpDb25mUmVzcBgDIAEoCzIiLldM" +
							"SVJlbW90ZS5PYmplY3RpdmVDb25maWdSZXNwb25zZUgAEj4KD1NjYW5EZXZD" +
							"b25mUmVzcBgEIAEoCzIjLldMSVJlbW90ZS5TY2FuRGV2aWNlQ29uZmlnUmVz" +
							"cG9uc2VIABI0CglDQ29uZlJlc3AYBSABKAsyHy5XTElSZW1vdGUuQ2FtZXJh" +
							"Q29uZmlnUmVzcG9uc2VIABI8CgxNZWFzQ29uZlJlc3AYBiABKAsyJC5XTElS" +
							"ZW1vdGUuTWVhc3VyZW1lbnRDb25maWdSZXNwb25zZUgAEkIKEE1lYXNQcm9j" +
							"Q29uZlJlc3AYByABKAsyJi5XTElSZW1vdGUuTWVhc1Byb2NlZHVyZUNvbmZp" +
							"Z1Jlc3BvbnNlSAASPQoRTGl2ZVBhcmFtZXRlclJlc3AYCCABKAsyIC5XTElS" +
							"ZW1vdGUuTGl2ZVBhcmFtZXRlclJlc3BvbnNlSAASRQoQUG9zU3RhZ2VDb25m" +
							"UmVzcBgJIAEoCzIpLldMSVJlbW90ZS5Qb3NpdGlvbmluZ1N0YWdlQ29uZmln" +
							"UmVzcG9uc2VIABI9Cg1DYWxpYkNvbmZSZXNwGAogASgLMiQuV0xJUmVtb3Rl" +
							"LkNhbGlicmF0aW9uQ29uZmlnUmVzcG9uc2VIABIrCghEYXRhUmVzcBgLIAEo" +
							"CzIXLldMSVJlbW90ZS5EYXRhUmVzcG9uc2VIABIrCgdFcnJSZXNwGAwgASgL" +
							"MhguV0xJUmVtb3RlLkVycm9yUmVzcG9uc2VIAEIKCghSZXNwb25zZSLfAQoT" +
							"U2VydmVyQ29uZmlnUmVxdWVzdBIQCghEYXRhUG9ydBgBIAEoDRI7CglUeXBl" +
							"T2ZSZXEYBiABKA4yKC5XTElSZW1vdGUuU2VydmVyQ29uZmlnUmVxdWVzdC5W" +
							"YWx1ZVR5cGUSEgoKQ29uZmlnTmFtZRgHIAEoCSJlCglWYWx1ZVR5cGUSCAoE" +
							"SU5JVBAAEgoKBlJFSU5JVBABEgkKBUNMT1NFEAMSCAoERVhJVBAEEg0KCUdF" +
							"VF9FUlJPUhAFEhAKDEVOQUJMRV9ERUJVRxAGEgwKCElTX0RFQlVHEAciRAoU" +
							"U2VydmVyQ29uZmlnUmVzcG9uc2USDgoGSXNJbml0GAIgASgIEg4KBkNsb3Nl" +
							"ZBgDIAEoCBIMCgRFeGl0GAQgASgIIqsCChJMaWdodENvbmZpZ1JlcXVlc3QS" +
							"OAoIZ2V0b3JzZXQYASABKA4yJi5XTElSZW1vdGUuTGlnaHRDb25maWdSZXF1" +
							"ZXN0LkdldE9yU2V0EjwKC1R5cGVPZlZhbHVlGAIgASgOMicuV0xJUmVtb3Rl" +
							"LkxpZ2h0Q29uZmlnUmVxdWVzdC5WYWx1ZVR5cGUSDQoFdmFsdWUYAyABKA0S" +
							"EAoISW50VmFsdWUYBCABKAUiHAoIR2V0T3JTZXQSBwoDR0VUEAASBwoDU0VU" +
							"EAEiXgoJVmFsdWVUeXBlEhEKDU1JTl9JTlRFTlNJVFkQABIRCg1NQVhfSU5U" +
							"RU5TSVRZEAESFQoRQ1VSUkVOVF9JTlRFTlNJVFkQAhIUChBDT0hFUkVOQ0Vf" +
							"TEVOR1RIEAMidAoTTGlnaHRDb25maWdSZXNwb25zZRI8CgtUeXBlT2ZWYWx1" +
							"ZRgBIAEoDjInLldMSVJlbW90ZS5MaWdodENvbmZpZ1JlcXVlc3QuVmFsdWVU" +
							"eXBlEg0KBVZhbHVlGAIgASgNEhAKCEludFZhbHVlGAMgASgFIqADChZPYmpl" +
							"Y3RpdmVDb25maWdSZXF1ZXN0EjwKCGdldG9yc2V0GAEgASgOMiouV0xJUmVt" +
							"b3RlLk9iamVjdGl2ZUNvbmZpZ1JlcXVlc3QuR2V0T3JTZXQSQAoLVHlwZU9m" +
							"VmFsdWUYAiABKA4yKy5XTElSZW1vdGUuT2JqZWN0aXZlQ29uZmlnUmVxdWVz" +
							"dC5WYWx1ZVR5cGUSDQoFVmFsdWUYAyABKA0SDgoGZFZhbHVlGAQgASgBEhAK" +
							"CEludFZhbHVlGAUgASgFIhwKCEdldE9yU2V0EgcKA0dFVBAAEgcKA1NFVBAB" +
							"IrYBCglWYWx1ZVR5cGUSDgoKTEVOU05VTUJFUhAAEg4KClNFTEVDVExFTlMQ" +
							"ARIKCgZMRU5TSUQQAxIMCghMRU5TTkFNRRAEEg8KC1hSRVNPTFVUSU9OEAUS" +
							"DwoLWVJFU09MVVRJT04QBhIYChRTUEVDSUZJQ19YUkVTT0xVVElPThAHEhgK" +
							"FFNQRUNJRklDX1lSRVNPTFVUSU9OEAgSGQoVQ0FMSUJSQVRJT05fU0NBTEVf" +
							"VkFMEAkirwEKF09iamVjdGl2ZUNvbmZpZ1Jlc3BvbnNlEhoKElJlcXVlc3Rl" +
							"ZFZhbHVlc1NldBgBIAEoCBJACgtUeXBlT2ZWYWx1ZRgCIAEoDjIrLldMSVJl" +
							"bW90ZS5PYmplY3RpdmVDb25maWdSZXF1ZXN0LlZhbHVlVHlwZRIQCghWYWx1" +
							"ZVNldBgDIAEoDRIRCglTVmFsdWVTZXQYBCABKAkSEQoJRFZhbHVlU2V0GAUg" +
							"ASgBIsYDChdTY2FuRGV2aWNlQ29uZmlnUmVxdWVzdBI9CghnZXRvcnNldBgD" +
							"IAEoDjIrLldMSVJlbW90ZS5TY2FuRGV2aWNlQ29uZmlnUmVxdWVzdC5HZXRP" +
							"clNldBJBCgtUeXBlT2ZWYWx1ZRgEIAEoDjIsLldMSVJlbW90ZS5TY2FuRGV2" +
							"aWNlQ29uZmlnUmVxdWVzdC5WYWx1ZVR5cGUSDgoGRFZhbHVlGAYgASgBEhsK" +
							"E1JlcGVhdGVkRG91YmxlVmFsdWUYByADKAESDgoGQlZhbHVlGAggASgIIhwK" +
							"CEdldE9yU2V0EgcKA0dFVBAAEgcKA1NFVBABIs0BCglWYWx1ZVR5cGUSCAoE" +
							"Wk1JThAAEggKBFpNQVgQARIQCgxJU1pNSU5MT0NLRUQQAhIQCgxJU1pNQVhM" +
							"T0NLRUQQAxINCglSRVNFVFpNSU4QBBINCglSRVNFVFpNQVgQBRIPCgtSRVNF" +
							"VFpSQU5HRRAGEhUKEUFCU09MVVRFWlJBTkdFTUlOEAcSFQoRQUJTT0xVVEVa" +
							"UkFOR0VNQVgQCBIVChFDVVJSRU5UX1pQT1NJVElPThAJEhQKEE1PVkVfVE9f" +
							"UE9TSVRJT04QCiK8AQoYU2NhbkRldmljZUNvbmZpZ1Jlc3BvbnNlEhoKElJl" +
							"cXVlc3RlZFZhbHVlc1NldBgBIAEoCBJBCgtUeXBlT2ZWYWx1ZRgCIAEoDjIs" +
							"LldMSVJlbW90ZS5TY2FuRGV2aWNlQ29uZmlnUmVxdWVzdC5WYWx1ZVR5cGUS" +
							"EQoJRFZhbHVlU2V0GAQgASgBEhsKE1JlcGVhdGVkRG91YmxlVmFsdWUYBSAD" +
							"KAESEQoJQlZhbHVlU2V0GAYgASgIIhIKEFNjYW5EZXZpY2VDb25maWci7QQK" +
							"E0NhbWVyYUNvbmZpZ1JlcXVlc3QSOQoIZ2V0b3JzZXQYAyABKA4yJy5XTElS" +
							"ZW1vdGUuQ2FtZXJhQ29uZmlnUmVxdWVzdC5HZXRPclNldBI9CgtUeXBlT2ZW" +
							"YWx1ZRgEIAEoDjIoLldMSVJlbW90ZS5DYW1lcmFDb25maWdSZXF1ZXN0LlZh" +
							"bHVlVHlwZRImCgpJbWdTaXplTXNnGAUgASgLMhIuV0xJUmVtb3RlLkltZ1Np" +
							"emUSDQoFVmFsdWUYBiABKA0SGwoTUmVwZWF0ZWRVSW50MzJWYWx1ZRgHIAMo" +
							"DRITCgtEb3VibGVWYWx1ZRgIIAEoARIbChNSZXBlYXRlZERvdWJsZVZhbHVl" +
							"GAkgAygBEjIKEEFPSVBhcmFtZXRlcnNNc2cYCiABKAsyGC5XTElSZW1vdGUu" +
							"QU9JUGFyYW1ldGVycxIuCg5BT0lTZXR0aW5nc01zZxgLIAEoCzIWLldMSVJl" +
							"bW90ZS5BT0lTZXR0aW5ncyIcCghHZXRPclNldBIHCgNHRVQQABIHCgNTRVQQ" +
							"ASLTAQoJVmFsdWVUeXBlEgwKCElNR19TSVpFEAASBwoDQlBQEAESCAoER0FJ" +
							"ThACEg4KCkdBSU5fUkFOR0UQAxIMCghFWFBPU1VSRRAEEhIKDkVYUE9TVVJF" +
							"X1JBTkdFEAUSDgoKTElWRV9JTUFHRRAGEhYKEkNMRUFSX0ZSQU1FX0JVRkZF" +
							"UhAHEhQKEEZSQU1FX1JBVEVfUkFOR0UQCBIRCg1BT0lfUEFSQU1FVEVSEAkS" +
							"EAoMQU9JX1NFVFRJTkdTEAoSEAoMSU1HX0ZVTExTSVpFEAsiKAoHSW1nU2l6" +
							"ZRIPCgdDT0xVTU5TGAEgASgNEgwKBFJPV1MYAiABKA0iYAoNQU9JUGFyYW1l" +
							"dGVycxITCgtBT0lfWE9GRlNFVBgBIAEoDRITCgtBT0lfWU9GRlNFVBgCIAEo" +
							"DRIRCglBT0lfV0lEVEgYAyABKA0SEgoKQU9JX0hFSUdIVBgEIAEoDSL0AQoL" +
							"QU9JU2V0dGluZ3MSHQoVQU9JX1hPRkZTRVRfSU5DUkVNRU5UGAEgASgNEh0K" +
							"FUFPSV9ZT0ZGU0VUX0lOQ1JFTUVOVBgCIAEoDRIbChNBT0lfV0lEVEhfSU5D" +
							"UkVNRU5UGAMgASgNEhwKFEFPSV9IRUlHSFRfSU5DUkVNRU5UGAQgASgNEhkK" +
							"EUFPSV9XSURUSF9NSU5JTVVNGAUgASgNEhkKEUFPSV9XSURUSF9NQVhJTVVN" +
							"GAYgASgNEhoKEkFPSV9IRUlHSFRfTUlOSU1VTRgHIAEoDRIaChJBT0lfSEVJ" +
							"R0hUX01BWElNVU0YCCABKA0i3gIKFENhbWVyYUNvbmZpZ1Jlc3BvbnNlEhoK" +
							"ElJlcXVlc3RlZFZhbHVlc1NldBgBIAEoCBI9CgtUeXBlT2ZWYWx1ZRgEIAEo" +
							"DjIoLldMSVJlbW90ZS5DYW1lcmFDb25maWdSZXF1ZXN0LlZhbHVlVHlwZRIQ" +
							"CghWYWx1ZVNldBgFIAEoDRIbChNSZXBlYXRlZFVJbnQzMlZhbHVlGAYgAygN" +
							"EhMKC0RvdWJsZVZhbHVlGAcgASgBEhsKE1JlcGVhdGVkRG91YmxlVmFsdWUY" +
							"CCADKAESJgoKSW1nU2l6ZU1zZxgJIAEoCzISLldMSVJlbW90ZS5JbWdTaXpl" +
							"EjIKEEFPSVBhcmFtZXRlcnNNc2cYCiABKAsyGC5XTElSZW1vdGUuQU9JUGFy" +
							"YW1ldGVycxIuCg5BT0lTZXR0aW5nc01zZxgLIAEoCzIWLldMSVJlbW90ZS5B" +
							"T0lTZXR0aW5ncyKlCQoYTWVhc3VyZW1lbnRDb25maWdSZXF1ZXN0Ej4KCGdl" +
							"dG9yc2V0GAEgASgOMiwuV0xJUmVtb3RlLk1lYXN1cmVtZW50Q29uZmlnUmVx" +
							"dWVzdC5HZXRPclNldBJCCgtUeXBlT2ZWYWx1ZRgCIAEoDjItLldMSVJlbW90" +
							"ZS5NZWFzdXJlbWVudENvbmZpZ1JlcXVlc3QuVmFsdWVUeXBlEjkKFENvbmZp" +
							"Z01lYXN1cmVtZW50TXNnGAMgASgLMhsuV0xJUmVtb3RlLkNvbmZpZ01lYXN1" +
							"cm1lbnQSDQoFVmFsdWUYBCABKAESDgoGQlZhbHVlGAUgASgIEhgKEFJlcGVh" +
							"dGVkSW50VmFsdWUYBiADKAUSSAobU2NhblJhbmdlU2VhcmNoUGFyYW1ldGVy" +
							"TXNnGAcgASgLMiMuV0xJUmVtb3RlLlNjYW5SYW5nZVNlYXJjaFBhcmFtZXRl" +
							"chITCgtTdHJpbmdWYWx1ZRgIIAEoCRIQCghJbnRWYWx1ZRgJIAEoBRIYChBV" +
							"bnNpZ25lZEludFZhbHVlGAogASgNEhMKC0RvdWJsZVZhbHVlGAsgASgBIhwK" +
							"CEdldE9yU2V0EgcKA0dFVBAAEgcKA1NFVBABItIFCglWYWx1ZVR5cGUSEAoM" +
							"QkFTRVNURVBTSVpFEAASDAoIU1RFUFNJWkUQARISCg5aUE9TTVVMVElQTElF" +
							"UhACEg4KCkNPTkZJR01FQVMQAxIYChRQUkVDSVNJT05NT0RFX1NUQVRVUxAE" +
							"Eh0KGVBSRUNJU0lPTk1PREVfU1RFUFNfUkFOR0UQBRIQCgxQSEFTRVdSQVBQ" +
							"RVIQBhIRCg1TVEFSVF9NRUFTVVJFEAcSEQoNQlJFQUtfTUVBU1VSRRAIEhcK" +
							"E1pQT1NNVUxUSVBMSUVSX0xJU1QQCRITCg9NVUxUX01FQVNfU1RBVEUQChIU" +
							"ChBNVUxUX0FVVE9fTlVNQkVSEAsSDwoLTVVMVF9GSU5JU0gQDBIVChFTQ0FO" +
							"X1JBTkdFX1NFQVJDSBANEhcKE0FVVE9fSU5TUEVDVElPX01PREUQDhIVChFT" +
							"Q0FOX1RSSUdHRVJfUkFURRAPEiAKHE1PVU5UQUlOU19URU1QTEFURV9GSUxF" +
							"X1BBVEgQEBIXChNPVkVSU0FNUExJTkdfRU5BQkxFEBESGAoUT1ZFUlNBTVBM" +
							"SU5HX0RJU0FCTEUQEhIcChhPVkVSU0FNUExJTkdfTU9ERV9TVEFUVVMQExJE" +
							"CkBPVkVSU0FNUExJTkdfTU9ERV9TQ0FOX1NURVBfU0laRV9DT01QVVRBVElP" +
							"Tl9GQUNUT1JfVkFMVUVTX1JBTkdFEBQSEgoOUVVBTElUWV9NRVRIT0QQFRIb" +
							"ChdNVUxUSV9MQVlFUl9NT0RFX1NUQVRVUxAWEhYKEk1VTFRJX0xBWUVSX0VO" +
							"QUJMRRAXEhcKE01VTFRJX0xBWUVSX0RJU0FCTEUQGBIWChJJTUFHRV9TVEFD" +
							"S19TQVZJTkcQGRIdChlJTUFHRV9TVEFDS19TQVZJTkdfU1RBVFVTEBoSIgoe" +
							"SU1BR0VfU1RBQ0tfU0FWSU5HX1RBUkdFVF9QQVRIEBsiewoQQ29uZmlnTWVh" +
							"c3VybWVudBITCgtFWEVDQkFTRUdQVRgBIAEoCBIWCg5aUE9TTVVMVElQTElF" +
							"UhgCIAEoDRIVCg1TTU9PVEhTVVJGQUNFGAMgASgIEg4KBlVTRVBTSRgEIAEo" +
							"CBITCgtWU0lfRU5BQkxFRBgFIAEoCCLsAgoYU2NhblJhbmdlU2VhcmNoUGFy" +
							"YW1ldGVyEiQKHEVubGFyZ2VtZW50QmVsb3dSYW5nZU1pbmltdW0YASABKAES" +
							"JAocRW5sYXJnZW1lbnRBYm92ZVJhbmdlTWF4aW11bRgCIAEoARIXCg9Vc2Vk" +
							"VmFsaWRQaXhlbHMYAyABKAUSGgoSU3RlcFNpemVNdWx0aXBsaWVyGAQgASgF" +
							"EiYKHlN0YXJ0UG9zaXRpb25SZWxhdGl2ZVRvQ3VycmVudBgFIAEoBRIkChxF" +
							"bmRQb3NpdGlvblJlbGF0aXZlVG9DdXJyZW50GAYgASgFEhwKFFVzZUNvbXBs" +
							"ZXRlU2NhblJhbmdlGAcgASgIEiYKHlJlc2V0U2NhblJhbmdlQWZ0ZXJNZWFz" +
							"dXJlbWVudBgIIAEoCBIcChRTdGFydE1lYXNBZnRlclNlYXJjaBgJIAEoCBId" +
							"ChVFbmFibGVTY2FuUmFuZ2VTZWFyY2gYCiABKAgiuwMKGU1lYXN1cmVtZW50" +
							"Q29uZmlnUmVzcG9uc2USGgoSUmVxdWVzdGVkVmFsdWVzU2V0GAEgASgIEkIK" +
							"C1R5cGVPZlZhbHVlGAIgASgOMi0uV0xJUmVtb3RlLk1lYXN1cmVtZW50Q29u" +
							"ZmlnUmVxdWVzdC5WYWx1ZVR5cGUSEAoIVmFsdWVTZXQYAyABKA0SEQoJQlZh" +
							"bHVlU2V0GAQgASgIEhgKEFJlcGVhdGVkSW50VmFsdWUYBSADKAUSOQoUQ29u" +
							"ZmlnTWVhc3VyZW1lbnRNc2cYBiABKAsyGy5XTElSZW1vdGUuQ29uZmlnTWVh" +
							"c3VybWVudBIUCgxaUG9zTXVsdExpc3QYByADKA0SDgoGRFZhbHVlGAggASgB" +
							"EkgKG1NjYW5SYW5nZVNlYXJjaFBhcmFtZXRlck1zZxgJIAEoCzIjLldMSVJl" +
							"bW90ZS5TY2FuUmFuZ2VTZWFyY2hQYXJhbWV0ZXISEwoLU3RyaW5nVmFsdWUY" +
							"CiABKAkSEAoISW50VmFsdWUYCyABKAUSGAoQVW5zaWduZWRJbnRWYWx1ZRgM" +
							"IAEoDRITCgtEb3VibGVWYWx1ZRgNIAEoASK7AgoaTWVhc1Byb2NlZHVyZUNv" +
							"bmZpZ1JlcXVlc3QSQAoIZ2V0b3JzZXQYASABKA4yLi5XTElSZW1vdGUuTWVh" +
							"c1Byb2NlZHVyZUNvbmZpZ1JlcXVlc3QuR2V0T3JTZXQSRAoLVHlwZU9mVmFs" +
							"dWUYAiABKA4yLy5XTElSZW1vdGUuTWVhc1Byb2NlZHVyZUNvbmZpZ1JlcXVl" +
							"c3QuVmFsdWVUeXBlEg0KBVZhbHVlGAMgASgNEhIKCk5jaGFyVmFsdWUYBCAB" +
							"KA0SDgoGU1ZhbHVlGAUgASgJIhwKCEdldE9yU2V0EgcKA0dFVBAAEgcKA1NF" +
							"VBABIkQKCVZhbHVlVHlwZRISCg5QUk9DRURVUk5VTUJFUhAAEhEKDVBST0NF" +
							"RFVSSU5ERVgQARIQCgxQUk9DRURVUk5BTUUQAiKhAQobTWVhc1Byb2NlZHVy" +
							"ZUNvbmZpZ1Jlc3BvbnNlEhoKElJlcXVlc3RlZFZhbHVlc1NldBgBIAEoCBJE" +
							"CgtUeXBlT2ZWYWx1ZRgCIAEoDjIvLldMSVJlbW90ZS5NZWFzUHJvY2VkdXJl" +
							"Q29uZmlnUmVxdWVzdC5WYWx1ZVR5cGUSEAoIVmFsdWVTZXQYAyABKA0SDgoG" +
							"U1ZhbHVlGAQgASgJIpgCChRMaXZlUGFyYW1ldGVyUmVxdWVzdBJFChJSZXF1" +
							"ZXN0ZWRQYXJhbWV0ZXIYASABKA4yKS5XTElSZW1vdGUuTGl2ZVBhcmFtZXRl" +
							"clJlcXVlc3QuUGFyYW1ldGVyEjoKCGdldG9yc2V0GAIgASgOMiguV0xJUmVt" +
							"b3RlLkxpdmVQYXJhbWV0ZXJSZXF1ZXN0LkdldE9yU2V0Eg0KBVZhbHVlGAMg" +
							"ASgBIlAKCVBhcmFtZXRlchIOCgpMSUdIVFZBTFVFEAASDQoJWlBPU0lUSU9O" +
							"EAESEQoNU1RBUlRfTUVBU1VSRRACEhEKDUJSRUFLX01FQVNVUkUQAyIcCghH" +
							"ZXRPclNldBIHCgNHRVQQABIHCgNTRVQQASJwChVMaXZlUGFyYW1ldGVyUmVz" +
							"cG9uc2USRQoSUmVxdWVzdGVkUGFyYW1ldGVyGAEgASgOMikuV0xJUmVtb3Rl" +
							"LkxpdmVQYXJhbWV0ZXJSZXF1ZXN0LlBhcmFtZXRlchIQCghWYWx1ZVNldBgC" +
							"IAEoASLxBAodUG9zaXRpb25pbmdTdGFnZUNvbmZpZ1JlcXVlc3QSQwoIZ2V0" +
							"b3JzZXQYASABKA4yMS5XTElSZW1vdGUuUG9zaXRpb25pbmdTdGFnZUNvbmZp" +
							"Z1JlcXVlc3QuR2V0T3JTZXQSRwoLVHlwZU9mVmFsdWUYAiABKA4yMi5XTElS" +
							"ZW1vdGUuUG9zaXRpb25pbmdTdGFnZUNvbmZpZ1JlcXVlc3QuVmFsdWVUeXBl" +
							"Eg4KBkRWYWx1ZRgDIAEoARIbChNSZXBlYXRlZERvdWJsZVZhbHVlGAQgAygB" +
							"EhMKC1N0cmluZ1ZhbHVlGAUgASgJEg4KBkJWYWx1ZRgGIAEoCCIcCghHZXRP" +
							"clNldBIHCgNHRVQQABIHCgNTRVQQASLRAgoJVmFsdWVUeXBlEg4KClhfUE9T" +
							"SVRJT04QABIOCgpZX1BPU0lUSU9OEAESDgoKWl9QT1NJVElPThACEg0KCUlT" +
							"X1hfQ1RSTBADEg0KCUlTX1lfQ1RSTBAEEg0KCUlTX1pfQ1RSTBAFEg0KCUVY" +
							"VF9YX1BPUxAGEg0KCUVYVF9ZX1BPUxAHEg0KCUVYVF9aX1BPUxAIEg8KC0FY" +
							"SVNfTElNSVRTEAkSDwoLTU9WRV9YX0FYSVMQChIPCgtNT1ZFX1lfQVhJUxAL" +
							"Eg8KC01PVkVfWl9BWElTEAwSEQoNTU9WRV9YX1lfQVhJUxANEhEKDU1PVkVf" +
							"WF9aX0FYSVMQDhIRCg1NT1ZFX1lfWl9BWElTEA8SEwoPSVNfQ09OVFJPTExB" +
							"QkxFEBASEwoPQVhJU19DT09SRElOQVRFEBESEwoPQ0FOQ0VMX01PVkVNRU5U" +
							"EBIipgEKHlBvc2l0aW9uaW5nU3RhZ2VDb25maWdSZXNwb25zZRJHCgtUeXBl" +
							"T2ZWYWx1ZRgBIAEoDjIyLldMSVJlbW90ZS5Qb3NpdGlvbmluZ1N0YWdlQ29u" +
							"ZmlnUmVxdWVzdC5WYWx1ZVR5cGUSDgoGRFZhbHVlGAIgASgBEhsKE1JlcGVh" +
							"dGVkRG91YmxlVmFsdWUYAyADKAESDgoGQlZhbHVlGAQgASgIIssEChhDYWxp" +
							"YnJhdGlvbkNvbmZpZ1JlcXVlc3QSPgoIZ2V0b3JzZXQYASABKA4yLC5XTElS" +
							"ZW1vdGUuQ2FsaWJyYXRpb25Db25maWdSZXF1ZXN0LkdldE9yU2V0EkIKC1R5" +
							"cGVPZlZhbHVlGAIgASgOMi0uV0xJUmVtb3RlLkNhbGlicmF0aW9uQ29uZmln" +
							"UmVxdWVzdC5WYWx1ZVR5cGUSVQoQU2VsZWN0ZWRPcHRpb25JRBgDIAEoDjI7" +
							"LldMSVJlbW90ZS5DYWxpYnJhdGlvbkNvbmZpZ1JlcXVlc3QuQ2FsaWJyYXRp" +
							"b25TdGVwT3B0aW9uSUQSDgoGYlZhbHVlGAQgASgIEg4KBmRWYWx1ZRgFIAEo" +
							"ARIRCglGaWxlTmFtZXMYBiADKAkiHAoIR2V0T3JTZXQSBwoDR0VUEAASBwoD" +
							"U0VUEAEiawoJVmFsdWVUeXBlEhoKFklOSVRfTEFURVJBTF9SRVNfQ0FMSUIQ" +
							"ABIVChFMQVRFUkFMX1JFU19DQUxJQhABEhcKE0lOSVRfRkxBVE5FU1NfQ0FM" +
							"SUIQAhISCg5GTEFUTkVTU19DQUxJQhADIpUBChdDYWxpYnJhdGlvblN0ZXBP" +
							"cHRpb25JRBIPCgtJbml0aWFsU3RlcBAAEhAKDFByZXZpb3VzU3RlcBABEgwK" +
							"CE5leHRTdGVwEAISFQoRQ2FuY2VsQ2FsaWJyYXRpb24QAxIVChFGaW5pc2hD" +
							"YWxpYnJhdGlvbhAEEhsKF0FwcGx5Q2FsaWJyYXRpb25SZXN1bHRzEAUipgEK" +
							"GUNhbGlicmF0aW9uQ29uZmlnUmVzcG9uc2USQgoLVHlwZU9mVmFsdWUYASAB" +
							"KA4yLS5XTElSZW1vdGUuQ2FsaWJyYXRpb25Db25maWdSZXF1ZXN0LlZhbHVl" +
							"VHlwZRIOCgZiVmFsdWUYAiABKAgSDQoFdmFsdWUYAyABKA0SEgoKTWFya2Vy" +
							"WFBvcxgEIAMoARISCgpNYXJrZXJZUG9zGAUgAygBIjgKDUVycm9yUmVzcG9u" +
							"c2USEQoJRXJyb3JDb2RlGAEgASgHEhQKDEVycm9yTWVzc2FnZRgCIAEoCSLp" +
							"AwoLRGF0YVJlcXVlc3QSNQoLVHlwZU9mVmFsdWUYASABKA4yIC5XTElSZW1v" +
							"dGUuRGF0YVJlcXVlc3QuVmFsdWVUeXBlEhcKD0RhdGFGaWVsZHNXaWR0aBgC" +
							"IAEoDRIYChBEYXRhRmllbGRzSGVpZ2h0GAMgASgNEhIKCkhlaWdodERhdGEY" +
							"BCADKAISEwoLUXVhbGl0eURhdGEYBSADKAISFQoNSW50ZW5zaXR5RGF0YRgG" +
							"IAMoDSKvAgoJVmFsdWVUeXBlEg4KCkxJVkVfSU1BR0UQABIVChFMSVZFX0lN" +
							"QUdFX1NUUkVBTRABEg8KC0hFSUdIVF9EQVRBEAISFgoSSEVJR0hUX0RBVEFf" +
							"U1RSRUFNEAMSEAoMU1VSRkFDRV9EQVRBEAQSEgoOU1RPUF9TVFJFQU1JTkcQ" +
							"BRIfChtHRVRfTUVBU1VSRU1FTlRfUkVTVUxUX0RBVEEQBhIoCiRHRVRfRVhU" +
							"RU5ERURfTUVBU1VSRU1FTlRfUkVTVUxUX0RBVEEQBxIrCidHRVRfTVVMVElf" +
							"TEFZRVJfTUVBU1VSRU1FTlRfUkVTVUxUX0RBVEEQCBI0CjBHRVRfTVVMVElf" +
							"TEFZRVJfRVhURU5ERURfTUVBU1VSRU1FTlRfUkVTVUxUX0RBVEEQCSLSAQoM" +
							"RGF0YVJlc3BvbnNlEjUKC1R5cGVPZlZhbHVlGAEgASgOMiAuV0xJUmVtb3Rl" +
							"LkRhdGFSZXF1ZXN0LlZhbHVlVHlwZRISCgpIZWlnaHREYXRhGAIgAygCEhMK" +
							"C1F1YWxpdHlEYXRhGAMgAygCEhUKDUludGVuc2l0eURhdGEYBCADKA0SFwoP" +
							"RGF0YUZpZWxkc1dpZHRoGAUgASgNEhgKEERhdGFGaWVsZHNIZWlnaHQYBiAB" +
							"KA0SGAoQSGVpZ2h0RGF0YU9mZnNldBgHIAEoAmIGcHJvdG8z"),
				new pbr::FileDescriptor[] {  },
				new pbr::GeneratedClrTypeInfo(null, null, new pbr::GeneratedClrTypeInfo[] {
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.WLIRequest), global::WLIRemote.WLIRequest.Parser, new[]{ "ServerConfReq", "LightConfReq", "ObjConfReq", "ScanDevConfReq", "CConfReq", "MeasConfReq", "MeasProcConfReq", "LiveParameterReq", "PosStageConfReq", "CalibConfReq", "DataReq" }, new[]{ "Request" }, null, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.WLIResponse), global::WLIRemote.WLIResponse.Parser, new[]{ "ServerConfResp", "LightConfResp", "ObjConfResp", "ScanDevConfResp", "CConfResp", "MeasConfResp", "MeasProcConfResp", "LiveParameterResp", "PosStageConfResp", "CalibConfResp", "DataResp", "ErrResp" }, new[]{ "Response" }, null, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.ServerConfigRequest), global::WLIRemote.ServerConfigRequest.Parser, new[]{ "DataPort", "TypeOfReq", "ConfigName" }, null, new[]{ typeof(global::WLIRemote.ServerConfigRequest.Types.ValueType) }, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.ServerConfigResponse), global::WLIRemote.ServerConfigResponse.Parser, new[]{ "IsInit", "Closed", "Exit" }, null, null, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.LightConfigRequest), global::WLIRemote.LightConfigRequest.Parser, new[]{ "Getorset", "TypeOfValue", "Value", "IntValue" }, null, new[]{ typeof(global::WLIRemote.LightConfigRequest.Types.GetOrSet), typeof(global::WLIRemote.LightConfigRequest.Types.ValueType) }, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.LightConfigResponse), global::WLIRemote.LightConfigResponse.Parser, new[]{ "TypeOfValue", "Value", "IntValue" }, null, null, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.ObjectiveConfigRequest), global::WLIRemote.ObjectiveConfigRequest.Parser, new[]{ "Getorset", "TypeOfValue", "Value", "DValue", "IntValue" }, null, new[]{ typeof(global::WLIRemote.ObjectiveConfigRequest.Types.GetOrSet), typeof(global::WLIRemote.ObjectiveConfigRequest.Types.ValueType) }, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.ObjectiveConfigResponse), global::WLIRemote.ObjectiveConfigResponse.Parser, new[]{ "RequestedValuesSet", "TypeOfValue", "ValueSet", "SValueSet", "DValueSet" }, null, null, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.ScanDeviceConfigRequest), global::WLIRemote.ScanDeviceConfigRequest.Parser, new[]{ "Getorset", "TypeOfValue", "DValue", "RepeatedDoubleValue", "BValue" }, null, new[]{ typeof(global::WLIRemote.ScanDeviceConfigRequest.Types.GetOrSet), typeof(global::WLIRemote.ScanDeviceConfigRequest.Types.ValueType) }, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.ScanDeviceConfigResponse), global::WLIRemote.ScanDeviceConfigResponse.Parser, new[]{ "RequestedValuesSet", "TypeOfValue", "DValueSet", "RepeatedDoubleValue", "BValueSet" }, null, null, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.ScanDeviceConfig), global::WLIRemote.ScanDeviceConfig.Parser, null, null, null, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.CameraConfigRequest), global::WLIRemote.CameraConfigRequest.Parser, new[]{ "Getorset", "TypeOfValue", "ImgSizeMsg", "Value", "RepeatedUInt32Value", "DoubleValue", "RepeatedDoubleValue", "AOIParametersMsg", "AOISettingsMsg" }, null, new[]{ typeof(global::WLIRemote.CameraConfigRequest.Types.GetOrSet), typeof(global::WLIRemote.CameraConfigRequest.Types.ValueType) }, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.ImgSize), global::WLIRemote.ImgSize.Parser, new[]{ "COLUMNS", "ROWS" }, null, null, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.AOIParameters), global::WLIRemote.AOIParameters.Parser, new[]{ "AOIXOFFSET", "AOIYOFFSET", "AOIWIDTH", "AOIHEIGHT" }, null, null, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.AOISettings), global::WLIRemote.AOISettings.Parser, new[]{ "AOIXOFFSETINCREMENT", "AOIYOFFSETINCREMENT", "AOIWIDTHINCREMENT", "AOIHEIGHTINCREMENT", "AOIWIDTHMINIMUM", "AOIWIDTHMAXIMUM", "AOIHEIGHTMINIMUM", "AOIHEIGHTMAXIMUM" }, null, null, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.CameraConfigResponse), global::WLIRemote.CameraConfigResponse.Parser, new[]{ "RequestedValuesSet", "TypeOfValue", "ValueSet", "RepeatedUInt32Value", "DoubleValue", "RepeatedDoubleValue", "ImgSizeMsg", "AOIParametersMsg", "AOISettingsMsg" }, null, null, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.MeasurementConfigRequest), global::WLIRemote.MeasurementConfigRequest.Parser, new[]{ "Getorset", "TypeOfValue", "ConfigMeasurementMsg", "Value", "BValue", "RepeatedIntValue", "ScanRangeSearchParameterMsg", "StringValue", "IntValue", "UnsignedIntValue", "DoubleValue" }, null, new[]{ typeof(global::WLIRemote.MeasurementConfigRequest.Types.GetOrSet), typeof(global::WLIRemote.MeasurementConfigRequest.Types.ValueType) }, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.ConfigMeasurment), global::WLIRemote.ConfigMeasurment.Parser, new[]{ "EXECBASEGPU", "ZPOSMULTIPLIER", "SMOOTHSURFACE", "USEPSI", "VSIENABLED" }, null, null, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.ScanRangeSearchParameter), global::WLIRemote.ScanRangeSearchParameter.Parser, new[]{ "EnlargementBelowRangeMinimum", "EnlargementAboveRangeMaximum", "UsedValidPixels", "StepSizeMultiplier", "StartPositionRelativeToCurrent", "EndPositionRelativeToCurrent", "UseCompleteScanRange", "ResetScanRangeAfterMeasurement", "StartMeasAfterSearch", "EnableScanRangeSearch" }, null, null, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.MeasurementConfigResponse), global::WLIRemote.MeasurementConfigResponse.Parser, new[]{ "RequestedValuesSet", "TypeOfValue", "ValueSet", "BValueSet", "RepeatedIntValue", "ConfigMeasurementMsg", "ZPosMultList", "DValue", "ScanRangeSearchParameterMsg", "StringValue", "IntValue", "UnsignedIntValue", "DoubleValue" }, null, null, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.MeasProcedureConfigRequest), global::WLIRemote.MeasProcedureConfigRequest.Parser, new[]{ "Getorset", "TypeOfValue", "Value", "NcharValue", "SValue" }, null, new[]{ typeof(global::WLIRemote.MeasProcedureConfigRequest.Types.GetOrSet), typeof(global::WLIRemote.MeasProcedureConfigRequest.Types.ValueType) }, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.MeasProcedureConfigResponse), global::WLIRemote.MeasProcedureConfigResponse.Parser, new[]{ "RequestedValuesSet", "TypeOfValue", "ValueSet", "SValue" }, null, null, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.LiveParameterRequest), global::WLIRemote.LiveParameterRequest.Parser, new[]{ "RequestedParameter", "Getorset", "Value" }, null, new[]{ typeof(global::WLIRemote.LiveParameterRequest.Types.Parameter), typeof(global::WLIRemote.LiveParameterRequest.Types.GetOrSet) }, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.LiveParameterResponse), global::WLIRemote.LiveParameterResponse.Parser, new[]{ "RequestedParameter", "ValueSet" }, null, null, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.PositioningStageConfigRequest), global::WLIRemote.PositioningStageConfigRequest.Parser, new[]{ "Getorset", "TypeOfValue", "DValue", "RepeatedDoubleValue", "StringValue", "BValue" }, null, new[]{ typeof(global::WLIRemote.PositioningStageConfigRequest.Types.GetOrSet), typeof(global::WLIRemote.PositioningStageConfigRequest.Types.ValueType) }, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.PositioningStageConfigResponse), global::WLIRemote.PositioningStageConfigResponse.Parser, new[]{ "TypeOfValue", "DValue", "RepeatedDoubleValue", "BValue" }, null, null, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.CalibrationConfigRequest), global::WLIRemote.CalibrationConfigRequest.Parser, new[]{ "Getorset", "TypeOfValue", "SelectedOptionID", "BValue", "DValue", "FileNames" }, null, new[]{ typeof(global::WLIRemote.CalibrationConfigRequest.Types.GetOrSet), typeof(global::WLIRemote.CalibrationConfigRequest.Types.ValueType), typeof(global::WLIRemote.CalibrationConfigRequest.Types.CalibrationStepOptionID) }, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.CalibrationConfigResponse), global::WLIRemote.CalibrationConfigResponse.Parser, new[]{ "TypeOfValue", "BValue", "Value", "MarkerXPos", "MarkerYPos" }, null, null, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.ErrorResponse), global::WLIRemote.ErrorResponse.Parser, new[]{ "ErrorCode", "ErrorMessage" }, null, null, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.DataRequest), global::WLIRemote.DataRequest.Parser, new[]{ "TypeOfValue", "DataFieldsWidth", "DataFieldsHeight", "HeightData", "QualityData", "IntensityData" }, null, new[]{ typeof(global::WLIRemote.DataRequest.Types.ValueType) }, null, null),
				new pbr::GeneratedClrTypeInfo(typeof(global::WLIRemote.DataResponse), global::WLIRemote.DataResponse.Parser, new[]{ "TypeOfValue", "HeightData", "QualityData", "IntensityData", "DataFieldsWidth", "DataFieldsHeight", "HeightDataOffset" }, null, null, null, null)
			}));
		}
		#endregion

	}
}
#endregion Designer generated code
