namespace VALSATRA.SeldeTec.ApiClient.Models.SearchCriteria
{
    /// <summary>
    /// The search criteria models of this namespace are not in the sources; SeldeTecApiClient.cs
    /// imports the namespace but uses none of its types. Transactions are listed by page
    /// (GetTransactions), so this class holds no criteria.
    /// </summary>
    public class TransactionSearchCriteria
    {
    }
}
