namespace Sage.DALRONO.RALNONO.AllaZo
{
    /// <summary>
    /// What DoTransaction hands back: the payment module's answer, and the status code and
    /// description of the exchange with the module.
    /// </summary>
    public class SPSResponse
    {
        public Response_v1 Repsonse { get; set; }
        public int StatusCode { get; set; }
        public string StatusDescription { get; set; }
    }
}
