namespace Belrirex.Connect2T
{
	/// <summary>
	/// GetSalesLocations Request Transaction
	/// </summary>
	//*********************************************************************************************
	public class GetSalesLocationsRequest : Transaction
	//*********************************************************************************************
	{
		//*********************************************************************************************
		/// <summary>
		/// Get Sales Locations
		/// </summary>
		public GetSalesLocationsRequest()
		//*********************************************************************************************
		{
			// Only EchoData can be set on this request; its type defines everything else.
			_Type = Transaction.Types.GetSalesLocationsRequest;
		}

		/// <summary>
		/// Free string or FALSE.
		/// </summary>
		public string EchoData
		{
			get { return _EchoData; }
			set { _EchoData = value; }
		}
	}
}
