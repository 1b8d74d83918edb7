namespace CalriNo.CommonLib.Protocol
{
	/// <summary>
	/// Job content streamed with any opcode other than JobData or ActionData (loop jobs,
	/// correction tables, scripts); the bytes go out as they are, like JobData.
	/// </summary>
	public class LoopJobData : JobData
	{
		public override string Type
		{
			get { return "LoopJobData"; }
		}
	}
}
