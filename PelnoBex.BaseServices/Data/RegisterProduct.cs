using System.Web.Services;
using System.Web.Services.Description;
using System.Web.Services.Protocols;

namespace BaseServices.RegisterProduct
{
	/// <summary>
	/// Client proxy of the product's registration web service. It has no built-in address: the
	/// callers set Url from the registry setting, and with none set every call fails. The server
	/// itself is not part of the sources.
	/// </summary>
	[WebServiceBinding(Name = "RegisterProductSoap", Namespace = "http://tempuri.org/")]
	public class RegisterProduct : SoapHttpClientProtocol
	{
		[SoapDocumentMethod("http://tempuri.org/GetLatestVersionNumber", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public System.Version GetLatestVersionNumber(string productCode, string currentVersion)
		{
			object[] results = this.Invoke("GetLatestVersionNumber", new object[] { productCode, currentVersion });
			return (System.Version)results[0];
		}

		[SoapDocumentMethod("http://tempuri.org/FullRegisterFreeFenbevioProduct", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/", Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
		public void FullRegisterFreeFenbevioProduct(string firstName, string middleName, string lastName, string company,
			string detail1, string detail2, string detail3, string email, string detail4, string detail5, string detail6,
			string detail7, string country, string detail8, string detail9, bool firstOption, bool secondOption,
			string productCode, string registrationKey, string machineCode, string signatureData)
		{
			this.Invoke("FullRegisterFreeFenbevioProduct", new object[] { firstName, middleName, lastName, company,
				detail1, detail2, detail3, email, detail4, detail5, detail6, detail7, country, detail8, detail9,
				firstOption, secondOption, productCode, registrationKey, machineCode, signatureData });
		}
	}
}
