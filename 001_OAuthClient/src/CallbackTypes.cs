/*
 * Declares delegate signatures nested in the partial CallbackTypes class: predicates, factories,
 * value providers and by-reference handlers over its ItemState, ItemValue, Record and Context
 * types.
 */
using System.Data.Common;
using EvdeFen.Sql;

namespace OAuthClient {
  internal partial class CallbackTypes {
    public delegate bool ItemPredicate(CallbackTypes.ItemState item);
    public delegate byte[] BytesProvider(int size);
    public delegate void ItemAction(CallbackTypes.ItemState item);
    public delegate CallbackTypes.ItemState ItemFactory(int value);
    public delegate void RecordAction(CallbackTypes.Record record, int value, short flag);
    public delegate int IntProvider();
    /// <summary>
    /// Has the same signature as IntProvider but is a distinct type, so the two cannot be swapped
    /// without wrapping.
    /// </summary>
    public delegate int CountProvider();
    public delegate void ItemCallback(CallbackTypes.ItemState item);
    public delegate int ArrayOperation(CallbackTypes.Context context, int index, CallbackTypes.ItemValue[] values, long argument);
    public delegate CallbackTypes.ItemValue ItemTransform(CallbackTypes.ItemValue value);
    /// <summary>
    /// The ref parameter lets a handler replace the caller's variable itself.
    /// </summary>
    public delegate void RefItemHandler(ref CallbackTypes.ItemValue value);
    public delegate void RefBytesHandler(ref byte[] buffer);
    public delegate void RefRecordHandler(ref CallbackTypes.Record record);
    public delegate void Notifier();
  }
}
