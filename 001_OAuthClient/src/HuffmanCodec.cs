/*
 * Holds a fixed code table that pairs 95 bit patterns with the printable characters from space to
 * '~', and converts text to packed bytes and back. The static field initializer calls Initialize,
 * which fills codes and symbols in matching order and creates the CodeTree used for decoding.
 * EncodeText looks up each character's pattern and packs its bits, most significant first, into
 * bytes, padding the last byte with 1 bits. DecodeText walks the bits in the same order, hands the
 * growing buffer to the tree after each one, and starts a new buffer whenever the tree's j call
 * returns true.
 */
using System;
using System.Net.Sockets;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography;
using System.Security.Principal;
using System.Data.SqlClient;
using System.Data.Common;
using System.Data.SqlTypes;
using System.Data.OleDb;
using System.Transactions;
using Microsoft.Win32;
using System.Security.Cryptography.Xml;
using System.Security;
using System.Security.Cryptography.Pkcs;
namespace OAuthClient
{
	internal sealed class HuffmanCodec
	{
		/// <summary>
		/// One bit pattern per entry, each array element being 0 or 1; lengths run from 5 to 19
		/// elements, so one code can span up to three output bytes.
		/// </summary>
		private static ObjectList codes;
		/// <summary>
		/// Characters in the same order as codes, so the character at index i is encoded by codes
		/// entry i; GetCount, GetCode and GetSymbol rely on that shared indexing.
		/// </summary>
		private static ObjectList symbols;
		/// <summary>
		/// Built with no arguments during Initialize; within this class only DecodeText uses it.
		/// </summary>
		private static CodeTree tree;
		/// <summary>
		/// The initializer runs Initialize while this flag is still false, so the tables are filled
		/// once, when the type is initialized. codes, symbols and tree have no initializers of
		/// their own, so nothing later resets them.
		/// </summary>
		private static bool initialized = HuffmanCodec.Initialize();
		internal static bool Initialize()
		{
			bool result;
			// Later calls return true at once without rebuilding anything.
			if (HuffmanCodec.initialized)
			{
				result = HuffmanCodec.initialized;
			}
			else
			{
				// Set before the lists are filled.
				HuffmanCodec.initialized = true;
				HuffmanCodec.codes = new ObjectList();
				HuffmanCodec.symbols = new ObjectList();
				HuffmanCodec.codes.Add(new byte[] { 0, 1, 0, 1, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 0, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 0, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 1, 1, 0, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 0, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 0, 1, 0, 1, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 0, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 1, 0, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 0, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 0, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 0, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 1, 0, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 0, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 0, 1, 0, 1, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 0, 1, 0, 1, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 0, 1, 1, 0, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 0, 0, 0, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 0, 0, 0, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 0, 0, 0, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 0, 1, 1, 0, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 0, 1, 1, 0, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 0, 1, 1, 0, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 0, 1, 1, 1, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 0, 1, 1, 1, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 0, 1, 1, 1, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 0, 1, 1, 1, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 0, 1, 1, 1, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 0, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 0, 0, 0, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 1, 1, 0, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 1, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 0, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 0, 0, 0, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 0, 1, 1, 1, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 0, 1, 1, 1, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 0, 1, 1, 1, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 0, 0, 0, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 0, 0, 0, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 0, 0, 0, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 0, 0, 0, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 0, 0, 1, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 0, 0, 1, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 0, 0, 1, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 0, 0, 1, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 0, 1, 0, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 0, 1, 0, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 0, 1, 0, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 0, 1, 0, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 0, 1, 1, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 0, 1, 1, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 0, 1, 1, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 0, 1, 1, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 0, 0, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 0, 0, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 0, 0, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 0, 0, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 0, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 0, 0, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 0, 0, 0, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 0, 0, 0, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 0, 0, 0, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 0, 0, 1, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 0, 0, 1, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 0, 0, 1, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 0, 0, 1, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 0, 0, 1, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 0, 0, 1, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 0, 0, 1, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 0, 1, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 0, 1, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 0, 1, 0, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 0, 1, 0, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 0, 1, 0, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 0, 0, 1, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 0, 1, 0, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 0, 1, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 0, 1, 1, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 0, 1, 0, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 0, 1, 0, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 0, 1, 1, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 0, 1, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 0, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 0, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 0, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 0, 1, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 1, 1, 0, 0 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 0, 1 });
				HuffmanCodec.codes.Add(new byte[] { 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 0, 1 });
				HuffmanCodec.symbols.Add(' ');
				HuffmanCodec.symbols.Add('!');
				HuffmanCodec.symbols.Add('"');
				HuffmanCodec.symbols.Add('#');
				HuffmanCodec.symbols.Add('$');
				HuffmanCodec.symbols.Add('%');
				HuffmanCodec.symbols.Add('&');
				HuffmanCodec.symbols.Add('\'');
				HuffmanCodec.symbols.Add('(');
				HuffmanCodec.symbols.Add(')');
				HuffmanCodec.symbols.Add('*');
				HuffmanCodec.symbols.Add('+');
				HuffmanCodec.symbols.Add(',');
				HuffmanCodec.symbols.Add('-');
				HuffmanCodec.symbols.Add('.');
				HuffmanCodec.symbols.Add('/');
				HuffmanCodec.symbols.Add('0');
				HuffmanCodec.symbols.Add('1');
				HuffmanCodec.symbols.Add('2');
				HuffmanCodec.symbols.Add('3');
				HuffmanCodec.symbols.Add('4');
				HuffmanCodec.symbols.Add('5');
				HuffmanCodec.symbols.Add('6');
				HuffmanCodec.symbols.Add('7');
				HuffmanCodec.symbols.Add('8');
				HuffmanCodec.symbols.Add('9');
				HuffmanCodec.symbols.Add(':');
				HuffmanCodec.symbols.Add(';');
				HuffmanCodec.symbols.Add('<');
				HuffmanCodec.symbols.Add('=');
				HuffmanCodec.symbols.Add('>');
				HuffmanCodec.symbols.Add('?');
				HuffmanCodec.symbols.Add('@');
				HuffmanCodec.symbols.Add('A');
				HuffmanCodec.symbols.Add('B');
				HuffmanCodec.symbols.Add('C');
				HuffmanCodec.symbols.Add('D');
				HuffmanCodec.symbols.Add('E');
				HuffmanCodec.symbols.Add('F');
				HuffmanCodec.symbols.Add('G');
				HuffmanCodec.symbols.Add('H');
				HuffmanCodec.symbols.Add('I');
				HuffmanCodec.symbols.Add('J');
				HuffmanCodec.symbols.Add('K');
				HuffmanCodec.symbols.Add('L');
				HuffmanCodec.symbols.Add('M');
				HuffmanCodec.symbols.Add('N');
				HuffmanCodec.symbols.Add('O');
				HuffmanCodec.symbols.Add('P');
				HuffmanCodec.symbols.Add('Q');
				HuffmanCodec.symbols.Add('R');
				HuffmanCodec.symbols.Add('S');
				HuffmanCodec.symbols.Add('T');
				HuffmanCodec.symbols.Add('U');
				HuffmanCodec.symbols.Add('V');
				HuffmanCodec.symbols.Add('W');
				HuffmanCodec.symbols.Add('X');
				HuffmanCodec.symbols.Add('Y');
				HuffmanCodec.symbols.Add('Z');
				HuffmanCodec.symbols.Add('[');
				HuffmanCodec.symbols.Add('\\');
				HuffmanCodec.symbols.Add(']');
				HuffmanCodec.symbols.Add('^');
				HuffmanCodec.symbols.Add('_');
				HuffmanCodec.symbols.Add('`');
				HuffmanCodec.symbols.Add('a');
				HuffmanCodec.symbols.Add('b');
				HuffmanCodec.symbols.Add('c');
				HuffmanCodec.symbols.Add('d');
				HuffmanCodec.symbols.Add('e');
				HuffmanCodec.symbols.Add('f');
				HuffmanCodec.symbols.Add('g');
				HuffmanCodec.symbols.Add('h');
				HuffmanCodec.symbols.Add('i');
				HuffmanCodec.symbols.Add('j');
				HuffmanCodec.symbols.Add('k');
				HuffmanCodec.symbols.Add('l');
				HuffmanCodec.symbols.Add('m');
				HuffmanCodec.symbols.Add('n');
				HuffmanCodec.symbols.Add('o');
				HuffmanCodec.symbols.Add('p');
				HuffmanCodec.symbols.Add('q');
				HuffmanCodec.symbols.Add('r');
				HuffmanCodec.symbols.Add('s');
				HuffmanCodec.symbols.Add('t');
				HuffmanCodec.symbols.Add('u');
				HuffmanCodec.symbols.Add('v');
				HuffmanCodec.symbols.Add('w');
				HuffmanCodec.symbols.Add('x');
				HuffmanCodec.symbols.Add('y');
				HuffmanCodec.symbols.Add('z');
				HuffmanCodec.symbols.Add('{');
				HuffmanCodec.symbols.Add('|');
				HuffmanCodec.symbols.Add('}');
				HuffmanCodec.symbols.Add('~');
				HuffmanCodec.tree = new CodeTree();
				result = HuffmanCodec.initialized;
			}
			return result;
		}
		public static int GetCount()
		{
			return HuffmanCodec.codes.C();
		}
		public static byte[] GetCode(int index)
		{
			return (byte[])HuffmanCodec.codes.s(index);
		}
		public static char GetSymbol(int index)
		{
			return (char)HuffmanCodec.symbols.s(index);
		}
		/// <summary>
		/// A null text throws at text.Length, and an empty text produces no bits and no padding
		/// byte.
		/// </summary>
		public static byte[] EncodeText(string text)
		{
			byte[] result;
			byte[] code = (byte[])null;
			BitWriter writer = new BitWriter();
			int bitCount = 0;
			byte current = 0;
			int i;
			for (i = 0; i < text.Length; i++)
			{
				// Characters outside the symbol list give a negative index and are skipped, adding
				// no bits, so they do not appear in the output at all.
				int index = HuffmanCodec.symbols.IndexOf(text[i]);
				if (index >= 0)
				{
					code = (byte[])HuffmanCodec.codes.s(index);
					for (int j = 0; j < code.Length; j++)
					{
						if (code[j] == 1)
						{
							// Bits fill current from the most significant end: "1 << 7 - bitCount"
							// parses as 1 << (7 - bitCount), so bitCount 0 sets 0x80 and bitCount
							// 5 sets 0x04.
							current |= (byte)(1 << 7 - bitCount);
						}
						bitCount++;
						// A full byte goes to writer.v and counting restarts, so a 5-bit code
						// followed by a 6-bit code fills one byte and leaves 3 bits pending in
						// current.
						if (bitCount == 8)
						{
							writer.v(current);
							current = 0;
							bitCount = 0;
						}
					}
				}
			}
			// Pads a partial last byte with 1 bits: with 3 bits pending, i runs from 3 to 7 and
			// ORs in 0x1F.
			if (bitCount != 0)
			{
				for (i = bitCount; i < 8; i++)
				{
					current |= (byte)(1 << 7 - i);
				}
				writer.v(current);
			}
			result = writer.Sh();
			return result;
		}
		public static string DecodeText(byte[] data)
		{
			TextBuilder builder = new TextBuilder();
			BitWriter writer = new BitWriter();
			for (int i = 0; i < data.Length; i++)
			{
				for (int j = 0; j < 8; j++)
				{
					// Tests bits most significant first, matching EncodeText; 1 << 7 - j is 1 <<
					// (7 - j), so j = 0 tests 0x80 and j = 7 tests 0x01.
					if ((data[i] & 1 << 7 - j) > 0)
					{
						writer.a(1);
					}
					else
					{
						writer.a(0);
					}
					// tree.j is consulted after every single bit, with builder passed along, and a
					// true result throws away the current buffer so the next bit starts a new one.
					bool matched = HuffmanCodec.tree.j(writer.Sh(), builder);
					if (matched)
					{
						writer = new BitWriter();
					}
				}
			}
			return builder.v();
		}
	}
}
