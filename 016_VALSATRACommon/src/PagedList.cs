/*
 * Plain container for one page of records plus its paging position and totals.
 */
using System.Collections.Generic;

namespace VALSATRA.Common
{
    public class PagedList<T>
    {
        public int PageNumber;
        public int PageSize;
        public int TotalRecords;
        public int TotalPages;
        public List<T> Records;
    }
}
