/*
 * Runs an elliptic-curve key agreement by keeping this side's key and the peer's public point in
 * two EcKeyParameters objects, and handing the curve arithmetic to EcdhEngine. A caller first
 * picks the curve with SetCurve or SetNamedCurve, which creates the peer parameters. Then
 * GenerateEcKeyPair or SetPrivateKey supplies this side's key, and ReceivePeerValue or
 * SetPublicPoint supplies the peer point. GetAgreedValue combines the two only when both carry the
 * same curve id. Two static tables convert between the curve index passed to SetNamedCurve and the
 * id stored in brz.
 */
using System.Security.Cryptography;

namespace OAuthClient
{
	internal sealed class EcdhAgreement : KeyAgreementBase
	{
		/// <summary>
		/// This side's key: its d goes to EcdhEngine.T for the secret, and its H and g go to
		/// EcdhEngine.W for the public value. It stays null until GenerateEcKeyPair or
		/// SetPrivateKey runs.
		/// </summary>
		private EcKeyParameters ownKey;

		/// <summary>
		/// Only SetCurve creates this object, so every other method that reads it needs a curve
		/// chosen first, or it throws NullReferenceException.
		/// </summary>
		private EcKeyParameters peerKey;

		public override byte[] GetPublicValueBytes()
		{
			byte[] result = EcdhEngine.W(false, this.ownKey.H, this.ownKey.g);
			return result;
		}

		public override byte[] GetPaddedPublicValue()
		{
			byte[] result = this.GetPublicValueBytes();
			return result;
		}

		public override void SetOwnValue(BigNumber e)
		{
		}

		public override void SetPeerValue(BigNumber e)
		{
		}

		public override void ComputeSecret()
		{
		}

		public override void GeneratePrivateValue(int e)
		{
			this.GenerateEcKeyPair();
		}

		public override byte[] GetAgreedValue()
		{
			if (this.ownKey == null)
			{
				throw new CryptographicException("Private key is missing. Should not happen.");
			}
			// This check also dereferences peerKey, so a curve must have been set before the
			// secret is requested.
			if (this.ownKey.brz != this.peerKey.brz)
			{
				throw new CryptographicException("Not on the same curve. Should not happen.");
			}
			byte[] result = EcdhEngine.T(this.ownKey.d, this.peerKey, false);
			return result;
		}

		public override byte[] GetPaddedSharedSecret()
		{
			byte[] result = this.GetAgreedValue();
			return result;
		}

		public void GenerateEcKeyPair()
		{
			// The engine takes its curve from the peer parameters, so SetCurve or SetNamedCurve
			// must run first. The new key replaces any earlier one.
			EcdhEngine engine = (EcdhEngine)CryptoUtilities.C("ecdh");
			engine.B(this.peerKey.brz);
			this.ownKey = engine.Ei(true);
		}

		public void SetPrivateKey(EcKeyParameters e)
		{
			this.ownKey = e;
		}

		public override void ReceivePeerValue(byte[] e)
		{
			// Each coordinate buffer gets half of the length minus one byte. For example, a
			// 65-byte value yields two 32-byte buffers for EcdhEngine.r to fill.
			int num = (e.Length - 1) / 2;
			byte[] x = new byte[num];
			byte[] y = new byte[num];
			EcdhEngine.r(e, ref x, ref y);
			this.SetPublicPoint(x, y);
		}

		public void SetPublicPoint(byte[] e, byte[] f)
		{
			this.peerKey.H = e;
			this.peerKey.g = f;
		}

		public void SetCurve(int e)
		{
			if (this.peerKey == null)
			{
				this.peerKey = new EcKeyParameters();
			}
			this.peerKey.brz = e;
		}

		public void SetNamedCurve(int e, bool f)
		{
			// For example, SetNamedCurve(23, true) stores curve id 0 and records 23 as
			// NamedGroupId. With f false, only the curve id changes.
			int curveId = EcdhAgreement.CurveIndexToId(e);
			this.SetCurve(curveId);
			if (f)
			{
				this.NamedGroupId = e;
			}
		}

		public int GetCurveIndex()
		{
			int result = EcdhAgreement.CurveIdToIndex(this.peerKey.brz);
			return result;
		}

		/// <summary>
		/// Undoes CurveIndexToId for every id listed here; for example, 0 gives 23 and 23 gives 0
		/// again. Any other id throws CryptoException.
		/// </summary>
		public static int CurveIdToIndex(int e)
		{
			int result;
			switch (e)
			{
			case 0:
				result = 23;
				return result;
			case 1:
				result = 24;
				return result;
			case 2:
				result = 25;
				return result;
			case 7:
				result = 15;
				return result;
			case 8:
				result = 16;
				return result;
			case 9:
				result = 17;
				return result;
			case 10:
				result = 18;
				return result;
			case 11:
				result = 19;
				return result;
			case 12:
				result = 20;
				return result;
			case 13:
				result = 21;
				return result;
			case 14:
				result = 22;
				return result;
			case 19:
				result = 1;
				return result;
			case 20:
				result = 2;
				return result;
			case 21:
				result = 3;
				return result;
			case 22:
				result = 4;
				return result;
			case 23:
				result = 5;
				return result;
			case 24:
				result = 6;
				return result;
			case 25:
				result = 7;
				return result;
			case 26:
				result = 8;
				return result;
			case 27:
				result = 9;
				return result;
			case 28:
				result = 10;
				return result;
			case 29:
				result = 11;
				return result;
			case 30:
				result = 12;
				return result;
			case 31:
				result = 13;
				return result;
			case 32:
				result = 14;
				return result;
			case 79:
				result = 65281;
				return result;
			}
			throw new CryptoException("Unknown ECC curve id.");
		}

		/// <summary>
		/// Both 65281 and 65282 map to 79, but CurveIdToIndex turns 79 back into 65281, so 65282
		/// does not survive a round trip. Any other index throws CryptoException.
		/// </summary>
		public static int CurveIndexToId(int e)
		{
			int result;
			switch (e)
			{
			case 1:
				result = 19;
				return result;
			case 2:
				result = 20;
				return result;
			case 3:
				result = 21;
				return result;
			case 4:
				result = 22;
				return result;
			case 5:
				result = 23;
				return result;
			case 6:
				result = 24;
				return result;
			case 7:
				result = 25;
				return result;
			case 8:
				result = 26;
				return result;
			case 9:
				result = 27;
				return result;
			case 10:
				result = 28;
				return result;
			case 11:
				result = 29;
				return result;
			case 12:
				result = 30;
				return result;
			case 13:
				result = 31;
				return result;
			case 14:
				result = 32;
				return result;
			case 15:
				result = 7;
				return result;
			case 16:
				result = 8;
				return result;
			case 17:
				result = 9;
				return result;
			case 18:
				result = 10;
				return result;
			case 19:
				result = 11;
				return result;
			case 20:
				result = 12;
				return result;
			case 21:
				result = 13;
				return result;
			case 22:
				result = 14;
				return result;
			case 23:
				result = 0;
				return result;
			case 24:
				result = 1;
				return result;
			case 25:
				result = 2;
				return result;
			case 65281:
				result = 79;
				return result;
			case 65282:
				result = 79;
				return result;
			}
			throw new CryptoException("Unknown TLS ECC curve id.");
		}
	}
}
