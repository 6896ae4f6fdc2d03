/*
 * Holds query children together with a flag that is set at construction and can later be cleared
 * but never set again.
 */
using EvdeFen.Sql;

namespace OAuthClient
{
  internal class FlaggedRowList : ParameterList<IQueryChild>
  {
    private bool flagged;

    public FlaggedRowList(bool flagged)
    {
      this.flagged = flagged;
    }

    public bool IsFlagged()
    {
      bool result = this.flagged;
      return result;
    }

    public void ClearFlag()
    {
      this.flagged = false;
    }
  }
}
