/*
 * Returns tables from memory. GetAll reloads them through the DAL first, while the filtered reads
 * use whatever GetAll last loaded.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Web.Http;
using NorsaLia;

namespace DalroNix
{
    public class TablesController : ApiController
    {
        public IEnumerable<Table> GetAll()
        {
            Global.objDAL.AddLog(" --> Get All Tables ");
            Global.objDAL.LoadTables();
            return CalviRel.clsGlobal.TablesArray;
        }

        public IEnumerable<Table> GetByName(string name)
        {
            // The name match ignores case, so "t1" matches "T1". No match gives an empty sequence.
            return CalviRel.clsGlobal.TablesArray.Where(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase));
        }

        public IEnumerable<Table> GetByPlan(int aPlan)
        {
            // Filters without reloading, so results depend on the last GetAll call.
            return CalviRel.clsGlobal.TablesArray.Where(p => p.Plan == aPlan);
        }
    }
}
