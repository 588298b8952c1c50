// One contract over all the API's contracts, for the host's single web endpoint: Mono's WCF dispatches a request
// to an endpoint by address alone, so endpoints for several contracts at one address all match it
// (MultipleFilterMatchesException); one endpoint for a contract inheriting them all serves every operation.
using System.ServiceModel;

namespace RESTMelranex
{
    [ServiceContract]
    public interface IMelranexAPI : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile,
        ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
    }

    public partial class Melranex : IMelranexAPI
    {
    }
}
