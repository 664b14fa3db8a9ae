/*
 * Wraps the outcome of an ownership check: a detailed attempt result, plus a cause, with Success
 * derived from whether the detailed result equals Success. Instances come from the constructor,
 * CreateSuccess or NoAccessToModule.
 */
namespace WellaBex.BusinessLayer
{

  using WellaBex.CommonData.DataManagement;

  public struct CheckOwnerResult
  {
    CheckCanPerformAttemptResult _result;
    CheckOwnerCause _cause;

    public CheckCanPerformAttemptResult DetailedResult
    {
      get { return this._result; }
    }

    public bool Success
    {
      get { return this.DetailedResult == CheckCanPerformAttemptResult.Success; }
    }

    public CheckOwnerCause Cause
    {
      get
      {
        return this._cause;
      }
    }

    public CheckOwnerResult(CheckCanPerformAttemptResult result, CheckOwnerCause cause)
    {
      this._result = result;
      this._cause = cause;
    }


    public static CheckOwnerResult NoAccessToModule
    {
        get
        {
          // Only the detailed result is set here, so Cause keeps its default value.
          return new CheckOwnerResult { _result = CheckCanPerformAttemptResult.FailedNoAccessToOperation };
        }
    }

    public static CheckOwnerResult CreateSuccess(CheckOwnerCause cause)
    {
      return new CheckOwnerResult(CheckCanPerformAttemptResult.Success, cause);
    }
  }
}
