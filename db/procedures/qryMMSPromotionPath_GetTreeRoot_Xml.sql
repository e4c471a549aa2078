DROP PROCEDURE IF EXISTS qryMMSPromotionPath_GetTreeRoot_Xml;
CREATE PROCEDURE qryMMSPromotionPath_GetTreeRoot_Xml()
-- the tree's root as XML: every promotion path with its jobs
SELECT CONCAT('<PromotionPaths>', IFNULL(GROUP_CONCAT(x.Node ORDER BY x.PromotionPathName, x.PromotionPathID SEPARATOR ''), ''), '</PromotionPaths>')
FROM (SELECT p.PromotionPathID, p.PromotionPathName,
        CONCAT('<PromotionPath PromotionPathID="', p.PromotionPathID, '" PromotionPathName="', REPLACE(REPLACE(REPLACE(p.PromotionPathName, '&', '&amp;'), '<', '&lt;'), '"', '&quot;'), '">',
          IFNULL((SELECT GROUP_CONCAT(CONCAT('<Job PromotionPathJobID="', j.PromotionPathJobID, '" JobID="', j.JobID, '" Name="',
                    REPLACE(REPLACE(REPLACE(IFNULL(jb.Name, ''), '&', '&amp;'), '<', '&lt;'), '"', '&quot;'), '"/>') ORDER BY jb.Name, j.PromotionPathJobID SEPARATOR '')
                  FROM PromotionPathJobs j LEFT JOIN Job jb ON jb.JobID = j.JobID WHERE j.PromotionPathID = p.PromotionPathID), ''),
          '</PromotionPath>') AS Node
      FROM PromotionPath p) x;
