/*
 * Holds two strings, an enabled flag, a limit and a label, each exposed through a getter. The
 * parameterless constructor sets empty strings, false and 0 rather than nulls.
 */
namespace App.Records
{
	internal sealed class ServerConfig : ChannelBase
	{
		protected internal string Primary;

		protected internal string Secondary;

		protected internal bool Enabled;

		protected internal long Limit;

		protected internal string Label;

		public ServerConfig(string primary, string secondary, bool enabled, long limit, string label)
		{
			Primary = primary;
			Secondary = secondary;
			Enabled = enabled;
			Limit = limit;
			Label = label;
		}

		public ServerConfig()
		{
			Primary = "";
			Secondary = "";
			Enabled = false;
			Limit = 0L;
			Label = "";
		}

		public string GetPrimary() {
			return Primary;
		}

		public string GetSecondary() {
			return Secondary;
		}

		public bool IsEnabled() {
			return Enabled;
		}

		public long GetLimit() {
			return Limit;
		}

		public string GetLabel() {
			return Label;
		}
		/// <summary>
		/// MemberwiseClone copies the field values, so the clone shares the same immutable strings.
		/// </summary>
		public override object Clone()
		{
			return this.MemberwiseClone();
		}
	}
}
