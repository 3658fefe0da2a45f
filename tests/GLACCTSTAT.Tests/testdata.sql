-- The tests' ledger: branch 1 is the login branch. Account 1001 has a posting before January 2026,
-- and in January a gltran debit, a gltranlink credit, a stock line and a posting of branch 2.
truncate branches, glaccts, glmast, gltran, gltranlink, ictran, icitems, glacctgroup, glAcctType;
insert into branches values (1,'MAIN'),(2,'NORTH');
insert into glaccts values (1,'1000','Assets',1,0,0),(1,'1001','Cash',2,100,0),(1,'1002','Bank',2,0,0),
    (1,'2001','Sales',2,0,0),(1,'2002','Old sales',2,0,1);
insert into gltran values (1,'JV','25120001','2025-12-20','1001','2001',500,0,500,'D',1,'Prior sale','R1','',0),
    (1,'JV','26010001','2026-01-05','1001','2001',200,0,200,'D',1,'Cash sale','R2','',0),
    (1,'JV','26010001','2026-01-05','2001','1001',0,200,200,'C',-1,'Cash sale','R2','',0),
    (2,'JV','26010004','2026-01-06','1001','2001',1000,0,1000,'D',1,'North sale','R4','',0);
insert into gltranlink values (1,'PV','26010002','2026-01-10','1002','1001',50,50,'To bank','From cash','R3','',0);
insert into glmast values (1,'JV','26010001','2026-01-05','2001','Cash sale',0),
    (1,'PV','26010002','2026-01-10','1001','Deposit',0),(1,'SI','26010003','2026-01-12','1001','Stock sale',0);
insert into ictran values (1,'SI','26010003','2026-01-12','IT1',2,10,20,1,0);
insert into icitems values ('IT1','Widget');
