using Minetec.Common;

namespace Minetec.DataAccess.SQLTranslator
{
    /// <summary>
    /// Description de la relation existant dans la requête
    /// Describes the relation existing in the request
    /// </summary>
   internal class RelationTableDescription : Minetec.Common.IRelationTableDescription
    {
        #region IRelationTableDescription Members

        private ITableDescription _LeftTable;
      /// <summary>
      /// Table coté gauche
      /// Left table
      /// </summary>
        public ITableDescription LeftTable
        {
            get { return _LeftTable; }
            set { _LeftTable = value; }
        }

        private ITableDescription _RigthTable;
        /// <summary>
        /// Table coté droit
        /// Right table
        /// </summary>
        public ITableDescription RigthTable
        {
            get { return _RigthTable; }
            set { _RigthTable = value; }
        }

        private IColumnDescription _LeftColumn;
        /// <summary>
        /// Colonne côté gauche de la table de gauche
        /// Left column of the left table
        /// </summary>
        public IColumnDescription LeftColumn
        {
            get { return _LeftColumn; }
            set { _LeftColumn = value; }
        }

        private IColumnDescription _RightColumn;
        /// <summary>
        /// Colonne côté droit de la table de droite
        /// Right column of the right table
        /// </summary>
        public IColumnDescription RightColumn
        {
            get { return _RightColumn; }
            set { _RightColumn = value; }
        }

        private Minetec.Common.JoinType _JoinType;

        public Minetec.Common.JoinType JoinType
        {
            get { return _JoinType; }
            set { _JoinType = value; }
        }

        #endregion

        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public RelationTableDescription()
        {
        }
        /// <summary>
        /// Constructeur avec les tables de gauche de de droite en paramètres
        /// </summary>
        /// <param name="leftTable">Table gauche </param>
        /// <param name="rigthTable">Table droite</param>
        public RelationTableDescription(ITableDescription leftTable, ITableDescription rigthTable) 
        { 
          // Columns stay null and JoinType keeps the enum's default value until they are set
          // separately.
          LeftTable = leftTable;
          RigthTable = rigthTable;
        }
        #region IRelationTableDescription Members


        /// <summary>
        /// The copy is shallow. The new relation shares the same table and column objects, so
        /// changing one of them is seen through both relations. Only the references and the join
        /// type value are duplicated.
        /// </summary>
        public IRelationTableDescription Clone()
        {
          // All five members are copied, so a member added to this class must also be added here
          // or clones will lose it.
          IRelationTableDescription retour=  new RelationTableDescription(){LeftTable=LeftTable,RigthTable=RigthTable,
              LeftColumn=LeftColumn,RightColumn=RightColumn,JoinType=JoinType};
          return retour;

        }

        #endregion

    
    }
}
