DROP PROCEDURE IF EXISTS qryMMSPromotionPath_GetTreeNode_Xml;
CREATE PROCEDURE qryMMSPromotionPath_GetTreeNode_Xml(IN promotionPathJobID BIGINT)
-- the tree's node of a path's job as XML: the job with the actions that lead from it to other jobs
SELECT CONCAT('<Job PromotionPathJobID="', j.PromotionPathJobID, '" JobID="', j.JobID, '" Name="', REPLACE(REPLACE(REPLACE(IFNULL(jb.Name, ''), '&', '&amp;'), '<', '&lt;'), '"', '&quot;'), '">',
  IFNULL((SELECT GROUP_CONCAT(CONCAT('<Action PromotionPathJobActionId="', a.PromotionPathJobActionId, '" ToJobID="', a.ToJobID, '" JobAction="', IFNULL(a.JobAction, ''), '" Name="',
            REPLACE(REPLACE(REPLACE(IFNULL(t.Name, ''), '&', '&amp;'), '<', '&lt;'), '"', '&quot;'), '"/>') ORDER BY a.PromotionPathJobActionId SEPARATOR '')
          FROM PromotionPathJobActions a LEFT JOIN Job t ON t.JobID = a.ToJobID WHERE a.PromotionPathJobID = j.PromotionPathJobID), ''), '</Job>')
FROM PromotionPathJobs j LEFT JOIN Job jb ON jb.JobID = j.JobID WHERE j.PromotionPathJobID = promotionPathJobID;
